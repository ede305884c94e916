' Generates report PDFs, writing one file for each visible sheet layout. Generate first calls
' Initialize, which resets FrameGraphics.No, rebuilds the DesignManager, and creates and
' pipe-checks a draw object for every outdoor setting. The block factory then receives that
' manager and produces the layouts. Each visible layout is laid out into its own
' AdvantageGridManager by a GridLayoutSolver and saved to a file named from the property and the
' layout. Printing does not use this path; it is handed to an ExcelReportGenerator running with
' the PDF export type.
Imports Midarel.St.Controller
Imports Midarel.St.Excel
Imports Midarel.St.Entity
Imports Midarel.St.Util
Imports Midarel.St.Manager
Imports Midarel.St.Graphics
Imports Midarel.St.Document.Block
Imports Midarel.St.Util.LocalizeUtil
Imports Midarel.St.Pdf
Imports System.IO
Imports System.Drawing.Printing

Namespace Document

    ''' <summary>
    ''' Pdfレポート生成
    ''' </summary>
    Public Class PdfReportGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' 図形マネージャー
        ''' </summary>
        Dim _designManager As DesignManager

        ''' <summary>
        ''' プロジェクトファイル名フォーマット
        ''' </summary>
        Const ProjectFileNameFormat As String = "{0}_Report.pdf"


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
                Return Midarel.St.PageType.Report
            End Get
        End Property

        ''' <summary>
        ''' 帳票レイアウトのタイトルを取得します。
        ''' </summary>
        Public ReadOnly Property Title() As String Implements IPrintable.Title
            Get
                Return "PDF"
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal designDraw As UI.Forms.Control.Design.DesignDraw, _
                       ByVal project As Entity.ProjectEntity)
            ' The base class receives ExportType.Pdf fixed; callers cannot choose it.
            MyBase.New(ExportType.Pdf, settings, equipment, designDraw, project)

            ' Gives _designManager a value from construction onward; Initialize replaces it at the
            ' start of every Generate.
            _designManager = New DesignManager(Me.Settings, Me.Equipment)
        End Sub

        ''' <summary>
        ''' 参照コード初期化
        ''' </summary>
        Private Sub Initialize()
            ' Reset at the start of every generation, so repeated Generate calls start
            ' FrameGraphics.No from 1 again.
            FrameGraphics.No = 1
            _designManager = New DesignManager(Settings, Equipment)

            Dim pipeController = New PipeController(Settings, Equipment)

            ' UIではなく、レポート出力で室内機、室外機毎にレンダラーを作成する
            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                ' Create has to run for an outdoor's No before GetDrawObject fetches that
                ' outdoor's draw object from the same manager.
                _designManager.Create(outdoor.No)
                Dim drawObjecct = _designManager.GetDrawObject(outdoor.No)
                ' The piping rule check option from the settings is passed through to the check of
                ' each outdoor's draw object.
                pipeController.CheckInfo(drawObjecct, Settings.OptionSetting.Specify.PipingRuleCheck)
            Next

        End Sub

#Region "Generate"
        ''' <summary>
        ''' 生成
        ''' </summary>
        ''' <param name="directory">ファイル出力場所ディレクトリ</param>
        Public Overrides Sub Generate(ByVal directory As String)
            ' Must precede CreateBlock, which hands _designManager to the block factory; in
            ' reverse order, the factory would get a manager without this run's draw objects.
            Initialize()

            Dim builder As ILayoutBuilder = CreateBlock()

            For Each layout As SheetLayoutEntity In builder.GetLayout()
                ' Hidden layouts produce no file and raise no OnGenerated.
                If layout.Visible Then
                    ' A new grid manager for each layout keeps every saved file limited to its own
                    ' layout.
                    Dim manager = New AdvantageGridManager()
                    Dim solver = New GridLayoutSolver(manager, layout)
                    solver.Create()
                    Dim fileName = GetOutputFilePath(directory, layout.Name)
                    manager.Save(fileName)

                    OnGenerated(fileName)
                End If
            Next
        End Sub

        ''' <summary>
        ''' 出力ファイルパスを取得します。
        ''' </summary>
        ''' <param name="directory">出力先フォルダ</param>
        Private Function GetOutputFilePath(ByVal directory As String, ByVal layoutName As String) As String
            ' Invalid characters are replaced in the file name only, before it is combined with
            ' the directory. Property "Tower" and layout "Summary" give
            ' "Tower_Report_Summary.pdf".
            Dim pdfName = PathUtils.ReplaseInvalidChars(Settings.SystemSetting.PropertyName & String.Format("_Report_{0}.pdf", layoutName))
            Return Path.Combine(directory, pdfName)
        End Function
#End Region

#Region "CreateBlock"
        ''' <summary>
        ''' ブロック生成
        ''' </summary>
        Private Function CreateBlock() As ILayoutBuilder
            ' A new offset dictionary on every call, so no offsets carry over from an earlier
            ' generation.
            Dim offset = New OffsetDictionary()

            Dim blockFactory = New Block.Report.BlockFactory.Builder() With {.Offset = offset, _
                                                                             .Settings = Settings, _
                                                                             .Equipment = Equipment, _
                                                                             .DesignDraw = DesignDraw, _
                                                                             .DesignManager = _designManager, _
                                                                             .ExportType = ExportType.Pdf}.Build()

            '横サイズごとにオフセットを計算しない
            blockFactory.AllowOffsetByImageSize = False

            ' Create returns the layout builder whose GetLayout supplies the sheets that Generate
            ' walks.
            Return blockFactory.Create()
        End Function
#End Region

#Region "GetLayout"
        ''' <summary>
        ''' レイアウト情報を取得します。
        ''' </summary>
        Private Function GetLayout() As SheetLayoutCollection
            Dim path As String = LocalizeUtil.GetLocalizedPath("ReportTemplate")

            Dim excelLayoutManager As New ExcelLayoutManager()
            Return excelLayoutManager.Read(path)
        End Function
#End Region
        ''' <summary>
        ''' Printing is delegated to an ExcelReportGenerator built from the same settings,
        ''' equipment, drawing and project, with ExportType.Pdf.
        ''' </summary>
        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            Dim excelReportGenerator As New ExcelReportGenerator(Settings, Equipment, DesignDraw, Project, ExportType.Pdf)
            Return excelReportGenerator.GetPrintDocument()
        End Function
    End Class
End Namespace
