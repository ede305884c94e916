Namespace Graphics.Elements.Annotation

    ''' <summary>
    ''' 使用している室外機・室内機の機種を、図と機種名の一覧として描画するクラスです。
    ''' 機種は系統の順に、室外機、室内機の順で、同じ機種は最初の 1 回だけ並べます。
    ''' </summary>
    Public Class UnitElement
        Inherits AbstractElement

        ''' <summary>図の上下の余白と、図の左端の X</summary>
        Private ReadOnly Padding As Integer = 6

        ''' <summary>
        ''' Each ID names a blueprint collection read on every Draw: the header sets the starting
        ''' width and Y, the body is cloned once per model, and the footer is flattened into a line
        ''' at the final Y.
        ''' </summary>
        Private ReadOnly UnitListHeader As String = "UnitListHeader"
        Private ReadOnly UnitListBody As String = "UnitListBody"
        Private ReadOnly UnitListFooter As String = "UnitListFooter"

        ''' <summary>描画データ</summary>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>描画対象</summary>
        Private _units As IEnumerable(Of DrawLineageEntity)

        ''' <summary>描画時の範囲</summary>
        Private _drawBounds As Rectangle

        ''' <summary>
        ''' Draw の後、一覧を描画した範囲を返します。
        ''' </summary>
        Public ReadOnly Property DrawBounds As Rectangle
            Get
                Return _drawBounds
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics,
                       ByVal drawing As Entity.DrawingEntity,
                       ByVal units As IEnumerable(Of DrawLineageEntity))
            MyBase.New(baseGraphics)
            _drawing = drawing
            _units = units
        End Sub

        ''' <summary>
        ''' 基準範囲があればその右上 (見出しの幅だけ右端から戻った位置) から、無ければ原点から下へ一覧を描画します。系統図はこの幅を右に空けて配置されます。
        ''' 図の下端が maxBottomY を超える機種からは描画しません。
        ''' </summary>
        Public Sub Draw(ByVal baseBounds As Rectangle, ByVal maxBottomY As Integer)
            Dim designs As New Entity.DesignCollection()
            ' Y starts at the lowest header bottom, so a header whose bottom is 40 puts the first
            ' image top at 46 (40 + Padding).
            Dim header As Entity.DesignCollection = _drawing.GetBlueprintCollection(UnitListHeader, True).Clone()
            Dim width As Integer = 0
            Dim y As Integer = 0
            For Each design As Entity.DesignEntity In header
                width = Math.Max(width, design.Width)
                y = Math.Max(y, design.Bottom)
            Next
            designs.AddRange(header)
            ' baseBounds is a copy of a structure, so the caller's rectangle is unchanged; Left
            ' 800 and Width 200 with header width 150 give X 850, based on the header width alone.
            If Not baseBounds.IsEmpty Then baseBounds.X = baseBounds.Right - width

            Dim body As Entity.DesignCollection = _drawing.GetBlueprintCollection(UnitListBody, True)
            For Each model As KeyValuePair(Of String, String) In GetModels()
                Using reader As New ImageReader(IO.Path.Combine(ImageDirectory, model.Value))
                    ' Unlike the joint list, each image is disposed as soon as it and its designs
                    ' are drawn.
                    Using image As Image = reader.ReadImage()
                        Dim rect As New Rectangle(Padding, y + Padding, image.Width, image.Height)
                        ' The test uses page coordinates: Top 100, y 40 and image height 60 give
                        ' 100 + 106 = 206, which stops the list if maxBottomY is 200. Every later
                        ' model is skipped too, even a smaller one, and the footer is still placed
                        ' at the last reached y.
                        If baseBounds.Top + rect.Bottom > maxBottomY Then Exit For

                        ' The image is drawn now, so its rectangle is moved at once, while the
                        ' designs move together at the end.
                        rect.Offset(baseBounds.Left, baseBounds.Top)
                        DrawUnitImage(image, "UnitList_" & model.Key, rect)
                        For Each source As Entity.DesignEntity In body
                            Dim design As Entity.DesignEntity = source.Clone()
                            ' The "Name" design spans the image's height from its padded top,
                            ' while every other body design shifts by the running y.
                            If design.Name = "Name" Then
                                design.Text = model.Key
                                design.Top = y + Padding
                                design.Bottom = y + Padding + image.Height
                            Else
                                design.Top += y
                                design.Bottom += y
                            End If
                            designs.Add(design)
                        Next
                        ' A picture wider than the header widens the recorded bounds, but X was
                        ' already fixed from the header width.
                        width = Math.Max(width, Padding * 2 + image.Width)
                        ' Each model takes its image height plus Padding above and below.
                        y += image.Height + Padding * 2
                    End Using
                End Using
            Next

            For Each source As Entity.DesignEntity In _drawing.GetBlueprintCollection(UnitListFooter, True)
                Dim design As Entity.DesignEntity = source.Clone()
                ' Top and bottom are both set to y, so each footer design becomes a horizontal
                ' line under the last drawn model.
                design.Top = y
                design.Bottom = y
                designs.Add(design)
            Next

            designs.Offset(baseBounds.Left, baseBounds.Top)
            DrawDesign(designs)
            ' The height is y, so it includes the header as well as the listed models.
            _drawBounds = New Rectangle(baseBounds.Left, baseBounds.Top, width, y)
        End Sub

        ''' <summary>
        ''' 機種名と図のファイル名の組を、室外機、室内機の順に重複なく返します。
        ''' </summary>
        Private Function GetModels() As IEnumerable(Of KeyValuePair(Of String, String))
            ' Keyed by capacity name, so when a name repeats, only the file found first is kept.
            Dim models As New Dictionary(Of String, String)
            ' Every lineage is scanned for outdoor units before any is scanned for indoor units.
            For Each type As DataType In New DataType() {DataType.Outdoor, DataType.Indoor}
                For Each unit As DrawLineageEntity In _units
                    For Each item As DrawItemEntity In unit.GetTargetTypeItems(type)
                        Dim name As String
                        Dim file As String
                        If type = DataType.Outdoor Then
                            ' DirectCast throws InvalidCastException if an item of this type holds
                            ' another kind of unit.
                            Dim outdoor As Entity.OutdoorDetails = DirectCast(item.DrawUnit, Entity.OutdoorDetails)
                            name = outdoor.CapacityName
                            file = outdoor.ImageFile(ImageFormat)
                        Else
                            Dim indoor As Entity.IndoorDetails = DirectCast(item.DrawUnit, Entity.IndoorDetails)
                            name = indoor.CapacityName
                            file = indoor.ImageFile(ImageFormat)
                        End If
                        If Not models.ContainsKey(name) Then models.Add(name, file)
                    Next
                Next
            Next
            Return models
        End Function
    End Class
End Namespace
