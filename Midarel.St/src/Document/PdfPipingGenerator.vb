' Produces a piping-only PDF for one outdoor unit, and image delegates for preview that follow the
' same paging. If the map repository reports page-break marker units, the drawing is split. One
' overview page hides every marked part, and then one cropped page per marker shows only that
' marker's shapes. Without markers, a single page covers the whole design area. The PDF path and
' the MethodBuilder delegates both work by changing selection and visibility on the shared
' DesignDraw. Each page or image therefore sets up the visibility it needs right before measuring
' or capturing.
Imports Midarel.St.Util
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics
Imports Midarel.St.Pdf
Imports Midarel.St.UI.Forms.Control.Design
Imports System.Drawing
Imports it = Infragistics.Documents.Report.Text
Imports Midarel.St.Document.Block

Namespace Document
    ''' <summary>
    ''' Pdfの配管図生成
    ''' </summary>
    ''' <remarks>配管図はPdfのみ</remarks>
    Public Class PdfPipingGenerator
        Inherits AbstractPdfGenerator

        ''' <summary>
        ''' ファイル名フォーマット
        ''' </summary>
        Const FileNameFormat As String = "{0}_Piping_{1}.pdf"

        ''' <summary>
        ''' ドキュメント種類を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Pdf
            End Get
        End Property

        ''' <summary>
        ''' ページ種類を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Piping
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal designDraw As UI.Forms.Control.Design.DesignDraw, _
                       ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        ''' <summary>
        ''' 配管図生成
        ''' </summary>
        ''' <param name="directory">出力フォルダ</param>
        ''' <param name="outdoor">室外機</param>
        ''' <remarks>ファイルを生成します。</remarks>
        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
            Dim manager = New ReportLayoutManager()
            manager.Load()
            SetReportInformation(manager)

            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            Dim drawObject = GetDrawObject(outdoor.No)
            graph.DrawPipingObject(drawObject, True)

            CreatePage(manager, drawObject)

            '出力
            Dim fileName = GetDestination(directory, FileNameFormat, Settings.SystemSetting.PropertyName, name)
            manager.Publish(fileName)

            OnGenerated(fileName)
        End Sub


        ''' <summary>
        ''' Chooses between one full-canvas page and a split layout. The markers are looked up for
        ''' the first draw unit of the lineage and copied into a List, so they can be counted and
        ''' then walked again.
        ''' </summary>
        Protected Sub CreatePage(ByVal manager As ReportLayoutManager, ByVal drawObject As DrawLineageEntity)
            Dim mapRepository = New MapRepository(Settings, Equipment)
            Dim pageBreak = mapRepository.GetPageBreakMakerUnit(drawObject.First.DrawUnit)
            Dim pageBreakUnits = New List(Of IUnit)(pageBreak)

            If pageBreakUnits.Count = 0 Then
                ' With no markers, the page spans the whole design area from the origin, with the
                ' design width and height converted to Int32 for the Rectangle.
                Dim manageRectangle = New Rectangle(0, 0, Convert.ToInt32(DesignDraw.DesignWidth), Convert.ToInt32(DesignDraw.DesignHeight))
                FixPageObject(manager, manageRectangle, True)
            Else
                ' The overview page comes first, then one cropped page per marker in list order.
                ' Each cropped page hides everything before showing its own shapes, so the hiding
                ' done for the overview does not carry over into it.
                CreateNotClipPage(manager, pageBreakUnits)

                For Each unit In pageBreakUnits
                    CreateClipPage(manager, unit)
                Next
            End If
        End Sub

        ''' <summary>
        ''' For each marker, selects the shapes tagged "PAGETOP" with that unit's DrawKey and hides
        ''' them. The visible bounds are measured only after all markers are hidden, so the overview
        ''' excludes every marked part.
        ''' </summary>
        Private Sub CreateNotClipPage(ByVal manager As ReportLayoutManager, ByVal pageBreakUnits As IList(Of IUnit))
            'ノンクリップ画像を追加する。
            For Each unit In pageBreakUnits
                DesignDraw.ObjectSelectTag("PAGETOP", unit.DrawKey)

                '非表示にする。
                DesignDraw.ObjectVisible = False
            Next
            Dim orgRectangle = DesignDraw.CalculateVisibleRectangle(10)
            ' Keeps the top-left corner at the origin and extends only to the visible right and
            ' bottom edges. For example, visible bounds at (50,40) with size 300x200 give Right
            ' 350 and Bottom 240, so the page rectangle is (0,0,350,240).
            Dim notClipRectangle = New Rectangle(0, 0, orgRectangle.Right, orgRectangle.Bottom)
            FixPageObject(manager, notClipRectangle, True)
        End Sub

        ''' <summary>
        ''' Selects every shape and hides it, then shows only the shapes tagged "PAGETOP" with this
        ''' unit's DrawKey. The page therefore contains that marker's part alone.
        ''' </summary>
        Private Sub CreateClipPage(ByVal manager As ReportLayoutManager, ByVal pageTopUnit As IUnit)
            'クリップ画像を追加する。
            DesignDraw.ObjectSelectAll(True)
            DesignDraw.ObjectVisible = False
            'ページトップに該当する図形を表示する
            DesignDraw.ObjectSelectTag("PAGETOP", pageTopUnit.DrawKey)
            DesignDraw.ObjectVisible = True

            ' Unlike the overview page, this rectangle is used as measured, so the page is cropped
            ' to the marker's shapes.
            Dim clipRectangle = DesignDraw.CalculateVisibleRectangle(10)
            FixPageObject(manager, clipRectangle, True)
        End Sub

        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As Midarel.Entity.OutdoorSetting) As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
            ' Paging for preview is built by MethodBuilder so that it mirrors CreatePage, but
            ' returns deferred image delegates instead of pages.
            Dim builder = New MethodBuilder(Me, outdoor)
            Return builder.Build()
        End Function

#Region "MethodBuilder"
        ''' <summary>
        ''' Nested inside the generator so it can reach the generator's DesignDraw, Settings,
        ''' Equipment and GetDrawObject. It keeps the outdoor setting so each delegate can redraw
        ''' that unit's piping on demand.
        ''' </summary>
        Private Class MethodBuilder
            Private _generator As PdfPipingGenerator
            Private _outdoor As Midarel.Entity.OutdoorSetting

            Public Sub New(ByVal generator As PdfPipingGenerator, ByVal outdoor As Midarel.Entity.OutdoorSetting)
                _generator = generator
                _outdoor = outdoor
            End Sub

            ''' <summary>
            ''' Used only when there are no markers: one image of the full piping drawing.
            ''' </summary>
            Private Function GetPipingImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                graph.DrawPipingObject(_generator.GetDrawObject(_outdoor.No), True)

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetNotClipImageCell(ByVal pageBreakUnits As IEnumerable(Of IUnit)) As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                ' Each delegate draws the piping itself before changing visibility, so it does not
                ' depend on another delegate having run first.
                graph.DrawPipingObject(_generator.GetDrawObject(_outdoor.No), True)

                'ノンクリップ画像を追加する。
                For Each unit In pageBreakUnits
                    _generator.DesignDraw.ObjectSelectTag("PAGETOP", unit.DrawKey)

                    '非表示にする。
                    _generator.DesignDraw.ObjectVisible = False
                Next

                Dim orgRectangle = _generator.DesignDraw.CalculateVisibleRectangle(10)
                ' Uses the same origin-anchored bounds as CreateNotClipPage, so the preview
                ' matches the PDF's overview page.
                Dim notClipRectangle = New Rectangle(0, 0, orgRectangle.Right, orgRectangle.Bottom)

                Return _generator.DesignDraw.GetImage(False, notClipRectangle, True)
            End Function

            Private Function GetClipImageCell(ByVal pageTopUnit As IUnit) As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                graph.DrawPipingObject(_generator.GetDrawObject(_outdoor.No), True)

                'クリップ画像を追加する。
                _generator.DesignDraw.ObjectSelectAll(True)
                _generator.DesignDraw.ObjectVisible = False
                'ページトップに該当する図形を表示する
                _generator.DesignDraw.ObjectSelectTag("PAGETOP", pageTopUnit.DrawKey)
                _generator.DesignDraw.ObjectVisible = True

                Dim clipRectangle = _generator.DesignDraw.CalculateVisibleRectangle(10)

                ' The image is cropped to the marker's visible shapes, matching CreateClipPage.
                Return _generator.DesignDraw.GetImage(False, clipRectangle, True)
            End Function


            ''' <summary>
            ''' Returns either a single full-drawing delegate, or an overview delegate followed by
            ''' one cropped delegate per marker. With two markers, the list holds three delegates.
            ''' </summary>
            Public Function Build() As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
                Dim methods As List(Of Func(Of Image)) = New List(Of Func(Of Image))()


                Dim builder = New MapRepository(_generator.Settings, _generator.Equipment)
                ' Here the markers are looked up from an OutdoorDetails built from the outdoor
                ' setting, whereas CreatePage looks them up from the draw lineage's first draw
                ' unit.
                Dim outdoorDetails As IUnit = New OutdoorDetails(_outdoor, _generator.Settings, _generator.Equipment)
                Dim pageBreak = builder.GetPageBreakMakerUnit(outdoorDetails)
                Dim pageBreakUnits = New List(Of IUnit)(pageBreak)

                If pageBreakUnits.Count = 0 Then
                    methods.Add(AddressOf GetPipingImage)
                Else
                    methods.Add(Function() GetNotClipImageCell(pageBreakUnits))

                    For i As Integer = 0 To pageBreakUnits.Count - 1
                        ' A per-iteration copy of the index for the lambda. The For variable is a
                        ' single variable shared by all iterations, so delegates capturing it
                        ' directly would all read its final value. With two markers, that value is
                        ' 2 and would be out of range.
                        Dim index = i
                        methods.Add(Function() GetClipImageCell(pageBreakUnits(index)))
                    Next
                End If

                Return methods
            End Function
        End Class
#End Region

    End Class
End Namespace
