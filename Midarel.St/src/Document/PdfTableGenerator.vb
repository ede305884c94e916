Imports Midarel.St.Util
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics
Imports Midarel.St.Pdf
Imports Midarel.St.UI.Forms.Control.Design
Imports System.Drawing
Imports it = Infragistics.Documents.Report.Text

Namespace Document
    ''' <summary>
    ''' Pdf一覧生成
    ''' </summary>
    Public Class PdfTableGenerator
        Inherits AbstractPdfGenerator

        ''' <summary>
        ''' プロジェクトファイル名フォーマット
        ''' </summary>
        Const ProjectFileNameFormat As String = "{0}_Table.pdf"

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
                Return Midarel.St.PageType.Table
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal designDraw As UI.Forms.Control.Design.DesignDraw, _
                       ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)

        End Sub

        ''' <summary>
        ''' 一覧表生成
        ''' </summary>
        ''' <param name="directory">出力フォルダ</param>
        ''' <remarks>ファイルを生成します。</remarks>
        Protected Overrides Sub GenerateTotal(ByVal directory As String, ByVal list As List(Of DrawLineageEntity))
            ' Each call loads its own ReportLayoutManager, so every page fixed below belongs only
            ' to the file this call publishes.
            Dim manager = New ReportLayoutManager()
            manager.Load()
            SetReportInformation(manager)

            ' One UnitGraphics draws all four pages into the shared DesignDraw, and each Draw call
            ' is followed by a Fix call that takes what was just drawn, giving the page order
            ' annotation, system list, outdoor list, indoor list.
            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            ' The page size is read once, before any drawing, and reused for all three fixed-size
            ' pages.
            Dim size = GetPageSize()
            ' The annotation page uses the lineage list passed in by the caller, whereas the
            ' preview builds its own list from every outdoor unit's draw object.
            graph.DrawAnnotationObject(list)
            ' The first three pages are fixed with a rectangle at the origin sized to the page,
            ' not to the drawn content.
            FixPageObject(manager, New Rectangle(0, 0, size.Width, size.Height))
            graph.DrawSystemList()
            FixPageObject(manager, New Rectangle(0, 0, size.Width, size.Height))
            graph.DrawOutdoorList()
            FixPageObject(manager, New Rectangle(0, 0, size.Width, size.Height))
            graph.DrawIndoorList()
            ' The indoor list is the only page fixed with FixPageObjectByOnePage instead of the
            ' page-size rectangle.
            FixPageObjectByOnePage(manager)

            '出力
            Dim fileName = GetDestination(directory, ProjectFileNameFormat, Settings.SystemSetting.PropertyName, "")
            ' ProjectFileNameFormat holds only {0}, the property name, so the empty string passed
            ' as the second value has no placeholder to fill.
            manager.Publish(fileName)

            ' Listeners are notified only after Publish has returned.
            OnGenerated(fileName)
        End Sub

#Region "PictureBox用"

        ''' <summary>
        ''' Preview returns the same four images in the same order as the PDF pages.
        ''' </summary>
        Protected Overrides Function GetTotalImageMethods() As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
            ' A new MethodBuilder is made per request, so its Static lineage list starts empty for
            ' each preview.
            Dim builder = New MethodBuilder(Me)
            Return builder.Build()
        End Function

#Region "MethodBuilder"
        Private Class MethodBuilder
            ''' <summary>
            ''' The nested class keeps the generator to reach its DesignDraw, Settings, Equipment
            ''' and GetDrawObject.
            ''' </summary>
            Private _generator As PdfTableGenerator

            Public Sub New(ByVal generator As PdfTableGenerator)
                _generator = generator
            End Sub

            Private Function GetAnnotationImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                ' The lineage list is cached in the builder, so a second annotation preview from
                ' the same builder does not call GetDrawObject again.
                graph.DrawAnnotationObject(GetDrawLineageCollection())

                ' GetImage(False) captures the DesignDraw as it stands right after this redraw.
                Return _generator.DesignDraw.GetImage(False)
            End Function

            ''' <summary>
            ''' Like every image method here, this draws before capturing, so the four delegates can
            ''' run in any order.
            ''' </summary>
            Private Function GetSystemListImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                graph.DrawSystemList()

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetOutdoorListImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                graph.DrawOutdoorList()

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetIndoorListImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                graph.DrawIndoorList()

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetDrawLineageCollection() As List(Of DrawLineageEntity)
                ' A Static local lives as long as this MethodBuilder. The list is filled on the
                ' first call that finds outdoor units and then returned unchanged.
                Static list As List(Of DrawLineageEntity) = New List(Of DrawLineageEntity)()

                ' With no outdoor settings the list stays empty, so the loop is tried again on
                ' each call and an empty list is returned.
                If list.Count <> 0 Then
                    Return list
                End If

                ' One draw object is added per outdoor unit, in the order of
                ' Settings.OutdoorSettings.
                For Each outdoor As Midarel.Entity.OutdoorSetting In _generator.Settings.OutdoorSettings
                    Dim drawObject = _generator.GetDrawObject(outdoor.No)
                    list.Add(drawObject)
                Next

                Return list
            End Function

            Public Function Build() As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
                ' The delegates are bound to this builder instance, so all of them share its
                ' cached lineage list.
                Dim list = New List(Of Func(Of Image))() From { _
                    AddressOf GetAnnotationImage, _
                    AddressOf GetSystemListImage, _
                    AddressOf GetOutdoorListImage, _
                    AddressOf GetIndoorListImage _
                }

                ' The delegates are returned without being run; drawing happens only when the
                ' caller invokes each one.
                Return list
            End Function
        End Class
#End Region

#End Region

    End Class
End Namespace
