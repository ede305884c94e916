Imports Midarel.St.Graphics
Imports Midarel.St.Pdf
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 図面を PDF に出力するジェネレーターの基底クラスです。室外機ごとに GenerateWiring、最後に全体で GenerateTotal を呼びます。
    ''' </summary>
    Public MustInherit Class AbstractPdfGenerator
        Inherits AbstractDrawingGenerator

        ''' <summary>
        ''' Every subclass gets the export type Pdf. The other four arguments go to the base class
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(ExportType.Pdf, settings, equipment, designDraw, project)
        End Sub

        Public Overrides Sub Generate(ByVal filePath As String)
            ' ResetDesignManager runs before any GetDrawObject call. The list then gets one draw
            ' object per outdoor unit, in the order GetOutdoorNames yields them, and that list
            ' goes to GenerateTotal after each per-unit GenerateWiring call.
            ResetDesignManager()
            Dim directory As String = DrawingExport.GetDirectory(filePath)
            Dim list As New List(Of DrawLineageEntity)
            For Each pair In DrawingExport.GetOutdoorNames(Settings)
                list.Add(GetDrawObject(pair.Key.No))
                GenerateWiring(directory, pair.Key, pair.Value)
            Next
            GenerateTotal(directory, list)
        End Sub

        ''' <summary>室外機 1 台分のファイルを出力します。</summary>
        Protected Overridable Sub GenerateWiring(ByVal directory As String, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
        End Sub

        ''' <summary>物件全体のファイルを出力します。</summary>
        Protected Overridable Sub GenerateTotal(ByVal directory As String, ByVal list As List(Of DrawLineageEntity))
        End Sub

        ''' <summary>
        ''' 帳票の文書情報 (表題・作成者・作成アプリケーション・著作権) を設定します。
        ''' </summary>
        Protected Sub SetReportInformation(ByVal manager As ReportLayoutManager)
            manager.SetReportInformation(Settings.OptionSetting.Frame.DrawingName, Environment.UserName,
                                         My.Application.Info.ProductName, My.Application.Info.Copyright)
        End Sub

        ''' <summary>
        ''' 描画済みの図面を用紙の高さごとに区切り、1 ページずつ追加します。
        ''' </summary>
        Protected Sub FixPageObjectByOnePage(ByVal manager As ReportLayoutManager)
            Dim size As Size = GetPageSize()
            ' Integer division gives the number of whole pages, with a minimum of one. For
            ' example, DesignHeight 3000 with a page height of 1000 gives 3 pages, with rectangles
            ' starting at y 0, 1000 and 2000. A height of 500 still gives 1 page.
            Dim count As Integer = Math.Max(1, Convert.ToInt32(DesignDraw.DesignHeight) \ size.Height)
            For i As Integer = 0 To count - 1
                FixPageObject(manager, New Rectangle(0, i * size.Height, size.Width, size.Height))
            Next
        End Sub

        Protected Sub FixPageObject(ByVal manager As ReportLayoutManager, ByVal rect As Rectangle)
            FixPageObject(manager, rect, False)
        End Sub

        ''' <summary>
        ''' 範囲内の図面を 1 ページとして追加します。文字と線は画像から外し、PDF の文字・線として描きます。
        ''' isFixSize が True のときはページを画像の大きさに合わせます。
        ''' </summary>
        Protected Sub FixPageObject(ByVal manager As ReportLayoutManager, ByVal rect As Rectangle, ByVal isFixSize As Boolean)
            Dim texts As New Dictionary(Of Integer, ObjectProperty)
            ' Texts and lines are read and then hidden before GetImage runs. This keeps them out
            ' of the raster, so each one is drawn only once, as PDF content below. If they were
            ' read after the image was taken, they would appear both in the image and as PDF
            ' objects.
            DesignDraw.ObjectSelectType(DesignDraw.ObjectTypes.Text)
            DesignDraw.GetObjectParameter(texts)
            DesignDraw.ObjectVisible = False
            Dim lines As New Dictionary(Of Integer, ObjectProperty)
            DesignDraw.ObjectSelectType(DesignDraw.ObjectTypes.Line)
            DesignDraw.GetObjectParameter(lines)
            DesignDraw.ObjectVisible = False

            Using image As Image = DesignDraw.GetImage(False, rect)
                manager.CreatePage(image, isFixSize)
                For Each item As ObjectProperty In texts.Values
                    ' Only texts whose whole box lies inside the page rectangle are drawn, shifted
                    ' into page coordinates. For example, a text at top 1200 on the page that
                    ' starts at 1000 is drawn at 200.
                    If Not rect.Contains(Rectangle.FromLTRB(item.Left, item.Top, item.Right, item.Bottom)) Then Continue For
                    manager.DrawText(item.Text, item.Left - rect.Left, item.Top - rect.Top, item.FontSize, item.Rotation, item.TextColor)
                Next
                For Each item As ObjectProperty In lines.Values
                    ' Left/Right and Top/Bottom may come in either order, so the bounds are
                    ' normalised before the containment test.
                    Dim bounds As Rectangle = Rectangle.FromLTRB(Math.Min(item.Left, item.Right), Math.Min(item.Top, item.Bottom),
                                                                 Math.Max(item.Left, item.Right), Math.Max(item.Top, item.Bottom))
                    If Not rect.Contains(bounds) Then Continue For
                    ' 回転角が 0-89, 180-269 度の線は左下から右上へ引かれています。
                    Dim top As Integer = item.Top
                    Dim bottom As Integer = item.Bottom
                    ' For example, rotation 45 or 225 gives angle 45, so the line runs from (Left,
                    ' Bottom) to (Right, Top). Rotation 120 gives 120, so the line keeps (Left,
                    ' Top) to (Right, Bottom).
                    Dim angle As Single = item.Rotation Mod 180
                    If angle >= 0 AndAlso angle <= 89 Then
                        top = item.Bottom
                        bottom = item.Top
                    End If
                    manager.DrawLine(item.Left - rect.Left, top - rect.Top, item.Right - rect.Left, bottom - rect.Top,
                                     item.LineWidth, ReportLayoutManager.ToReportDashStyle(item.LineStyle), item.LineColor)
                Next
            End Using
        End Sub
    End Class
End Namespace
