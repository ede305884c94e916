' Lays out a wiring diagram on the DesignDraw canvas from the unit lineage set through Unit. Draw
' clears the canvas and sizes it from the number of indoor rows. It then hands outdoor units,
' reordered indoor units and, if the option is on, the central controller to their element
' classes. After that it shifts everything 40 pixels down and adds a logo for PDF export. Unit
' must be assigned before Draw, because the row count and every drawing step read it.
Imports Midarel.St.My.Resources
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Graphics.Elements.Wiring
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Common
Imports System.IO
Namespace Graphics
    Public Class WiringGraphics : Inherits AbstractGraphics

        ''' <summary>
        ''' Source of every unit drawn. It is write-only and stays Nothing until Unit is set, so it
        ''' must be assigned before Draw.
        ''' </summary>
        Private _unit As DrawLineageEntity
        Public WriteOnly Property Unit() As DrawLineageEntity
            Set(ByVal value As DrawLineageEntity)
                _unit = value
            End Set
        End Property

        Public Sub New(ByVal designDraw As DesignDraw, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)
            ' グラフィック帳票を使って出力をする場合、ExportTypeはExcelのままで出力
            Me.ExportType = st.ExportType.Excel
        End Sub

        ''' <summary>
        ''' Width is fixed at 9 × 200 = 1800 pixels. Height is 300 per row plus half a unit, so
        ''' MaxRow 3 gives 900 + 100 = 1000. Both unit constants are 200, so their names being
        ''' swapped has no effect.
        ''' </summary>
        Private Sub Initialize(ByVal position As DesignPosition)
            Dim UNIT_HEIGHT_MM As Integer = 200   '単位高さ
            Dim UNIT_WIDTH_MM As Integer = UNIT_HEIGHT_MM

            ' Removes objects from any earlier Draw so a redraw starts from an empty canvas.
            DesignDraw.ObjectRemoveAll()
            DesignDraw.ScaleMode = DesignDraw.ScaleModes.Pixels
            DesignDraw.DesignWidth = 9 * UNIT_HEIGHT_MM
            DesignDraw.DesignHeight = (position.MaxRow * 300) + UNIT_WIDTH_MM / 2
            DesignDraw.ShortcutMenu = False
        End Sub

        Public Overrides Sub Draw()
            Try
                DesignDraw.BeginUpdate()
                ' This position is used only to size the canvas. DrawIndoorUnit computes its own
                ' copy.
                Initialize(GetStartPosition())
                Dim drawingSource As St.Entity.DrawingEntity = New St.Manager.DrawingManager().GetDrawing()
                DrawOutdoorUnit(drawingSource)
                DrawIndoorUnit(drawingSource)
                If Settings.OptionSetting.Output.CentralControllerCheck Then
                    DrawController(drawingSource)
                End If
                ' Runs after every unit element is placed, so all of them shift together. The logo
                ' is drawn afterwards and stays at (10,10).
                ReplaceObject()
                ' The constructor sets Excel, so the logo appears only if a caller switched
                ' ExportType to Pdf before Draw.
                If Me.ExportType = st.ExportType.Pdf Then
                    DrawCompanyLogo()
                End If
            Finally
                ' Finally pairs FinalizeDesign and EndUpdate with BeginUpdate even when a drawing
                ' step throws.
                FinalizeDesign()
                DesignDraw.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Rows are the ceiling of indoorCount / OneLineIndoorCount, at least 1, plus one more row.
        ''' With a per-line count of 8 and 17 indoors, that is 17 \ 8 + 1 = 3, plus 1 = 4. Zero
        ''' indoors takes the first branch and gives 1 + 1 = 2.
        ''' </summary>
        Private Function GetStartPosition() As DesignPosition
            Dim position As New DesignPosition
            position.MaxColumn = Constant.OneLineIndoorCount

            Dim indoorCount As Integer = _unit.GetTargetTypeCount(DataType.Indoor)
            If indoorCount <= Constant.OneLineIndoorCount Then
                position.MaxRow = 1
            Else
                ' An exact multiple divides evenly. Any remainder needs one extra partial row,
                ' computed with integer division plus one.
                If indoorCount Mod Constant.OneLineIndoorCount = 0 Then
                    position.MaxRow = Convert.ToInt32(indoorCount / Constant.OneLineIndoorCount)
                Else
                    position.MaxRow = Convert.ToInt32((indoorCount \ Constant.OneLineIndoorCount) + 1)
                End If
            End If
            position.MaxRow += 1
            Return position
        End Function


        Private Sub ReplaceObject()
            ' Selecting every object makes the following move apply to the whole diagram.
            DesignDraw.ObjectSelectAll(True)
            DesignDraw.ObjectMove(0, 40)
            DesignDraw.ObjectSelectOne()
        End Sub

        Private Sub DrawOutdoorUnit(ByVal drawingSource As St.Entity.DrawingEntity)
            For Each outdoor As DrawItemEntity In _unit.GetTargetTypeItems(DataType.Outdoor)
                Dim outdoorElement As New OutdoorElement(Me, outdoor, drawingSource)
                outdoorElement.Draw()
            Next
        End Sub

        Private Sub DrawIndoorUnit(ByVal drawingSource As St.Entity.DrawingEntity)
            ' Indoors start at column 0, row 1, leaving row 0 above them.
            Dim StartPosition As DesignPosition = GetStartPosition()
            StartPosition.Column = 0
            StartPosition.Row = 1
            Dim indoors As IEnumerable(Of DrawItemEntity) = GetIndoorSortCollection()
            Dim indoorElement As New IndoorElement(Me, indoors, drawingSource, StartPosition)
            indoorElement.Draw()
        End Sub

        ''' <summary>
        ''' Drops indoors whose OutdoorUnitNo is 0 and keeps non-followers in source order.
        ''' Followers are grouped by ParentID and placed right after the entry whose No equals that
        ''' key. With A (No 1), B (No 2) and follower C (parent 1), the result is A, C, B. Followers
        ''' whose parent is not found are not returned.
        ''' </summary>
        Private Function GetIndoorSortCollection() As IList(Of DrawItemEntity)
            Dim sortedIndoors As New List(Of DrawItemEntity)
            Dim followersByParent As New VALRIVIA.Framework.Collections.GenericMultiMap(Of Integer, DrawItemEntity)
            For Each indoor As DrawItemEntity In _unit.GetTargetTypeItems(DataType.Indoor)
                Dim indoorDetail As St.Entity.IndoorDetails = DirectCast(indoor.DrawUnit, St.Entity.IndoorDetails)
                If indoorDetail.OutdoorUnitNo = 0 Then Continue For
                If indoorDetail.GroupType <> GroupTypes.Followor Then
                    sortedIndoors.Add(indoor)
                Else
                    followersByParent.Add(indoorDetail.ParentID, indoor)
                End If
            Next
            For Each key As Integer In followersByParent.Keys
                For i As Integer = 0 To sortedIndoors.Count - 1
                    If (DirectCast(sortedIndoors(i).DrawUnit, St.Entity.IndoorDetails).No = key) Then
                        ' Inserting at i + 1 keeps each parent's followers, in their original
                        ' order, directly behind it. Exit For stops at the first match.
                        sortedIndoors.InsertRange(i + 1, followersByParent(key))
                        Exit For
                    End If
                Next
            Next
            Return sortedIndoors
        End Function


        Private Sub DrawController(ByVal drawingSource As St.Entity.DrawingEntity)
            Dim controller As New ControllerElement(Me, _unit, drawingSource)
            controller.Draw()
        End Sub

        ''' <summary>
        ''' The logo file path is the app directory combined with the CompanyNameLogo setting. The
        ''' image is drawn at its own size with no text, and Using disposes the reader once it has
        ''' been drawn.
        ''' </summary>
        Private Sub DrawCompanyLogo()
            'グラフィック帳票の左上に企業ロゴを表示する処理
            Dim logoPath As String = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("CompanyNameLogo"))
            Using reader As New ImageReader(logoPath)
                Dim img As System.Drawing.Image = reader.ReadImage()
                Dim rect As New Rectangle(New Point(10, 10), img.Size)
                DrawUnitImage(img, String.Empty, rect)
            End Using
        End Sub
    End Class
End Namespace
