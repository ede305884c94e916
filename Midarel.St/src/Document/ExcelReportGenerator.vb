' Builds an Excel report and either saves it as a file or turns it into a print document; both
' paths go through CreateWorkbook. CreateWorkbook first rebuilds the per-outdoor draw objects in a
' fresh DesignManager. It then passes that manager, with the export type and drawing surface, to a
' BlockFactory, and ExcelLayoutSolver writes the resulting layout into a new
' AdvantageExcelManager. Initialize must run before CreateBlock, because the builder is handed the
' _designManager that Initialize has just replaced.
Imports VALRIVIA.Framework.Util
Imports Midarel.Entity
Imports Midarel.St.Document.Block
Imports Midarel.St.Document.Block.Report
Imports Midarel.St.Entity
Imports Midarel.St.Excel
Imports Midarel.St.Graphics
Imports Midarel.St.Manager

Namespace Document
	Public Class ExcelReportGenerator
		Inherits AbstractGenerator
		Implements IPrintable

		Private Const FileNameFormat As String = "{0}_Report.xls"

		Private _exportType As ExportType

		''' <summary>
		''' In Visual Basic this initializer runs after the base constructor, so Settings and
		''' Equipment are already set here; Initialize replaces this instance on every workbook
		''' build.
		''' </summary>
		Private _designManager As New DesignManager(Settings, Equipment)

		Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, _
									 ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal project As ProjectEntity, _
									 ByVal exportType As ExportType)
			' The export type goes to the base class and is also kept in _exportType so
			' CreateBlock can pass it to the block builder.
			MyBase.New(exportType, settings, equipment, designDraw, project)
			_exportType = exportType

			Dim g As New FrameGraphics(DesignDraw, Settings, Equipment)
			g.No = 1
		End Sub

		''' <summary>
		''' Starts each build from a new DesignManager, so repeated Generate or print calls never
		''' reuse draw objects from an earlier run. Every outdoor setting gets its draw object
		''' created, its positions rebuilt and a pipe check run with the piping-rule-check option.
		''' </summary>
		Private Sub Initialize()
			'for new instance
			_designManager = New DesignManager(Settings, Equipment)
			Dim controller As New Controller.PipeController(Settings, Equipment)
			For Each settingOut As OutdoorSetting In Settings.OutdoorSettings
				_designManager.Create(settingOut.No)
				Dim g As DrawLineageEntity = _designManager.GetDrawObject(settingOut.No)
				g.RebuildPosition()
				controller.CheckInfo(g, Settings.OptionSetting.Specify.PipingRuleCheck)
			Next
		End Sub

		Public Overrides Sub Generate(ByVal filePath As String)
			Dim manager As AdvantageExcelManager = CreateWorkbook()

			' The caller's path only supplies the folder; the "{0}_Report.xls" pattern and the
			' property name go to DrawingExport.GetDestination, and the returned path is what gets
			' saved and reported through OnGenerated.
			filePath = DrawingExport.GetDestination(DrawingExport.GetDirectory(filePath), FileNameFormat, Settings.SystemSetting.PropertyName)
			manager.Save(filePath)
			OnGenerated(filePath)
		End Sub

		Private Function CreateWorkbook() As AdvantageExcelManager
			' Must come before CreateBlock, which reads _designManager.
			Initialize()

			Dim block As ILayoutBuilder = CreateBlock()
			Dim manager As New AdvantageExcelManager()

			' The solver fills the empty manager from the block's layout, so the returned manager
			' already holds the finished workbook.
			Dim solver As New ExcelLayoutSolver(manager, block.GetLayout())
			solver.Create()
			Return manager
		End Function

		Public ReadOnly Property Title As String Implements IPrintable.Title
			Get
				Return "Excel"
			End Get
		End Property

		''' <summary>
		''' Builds a complete new workbook on every call, including a fresh Initialize pass.
		''' </summary>
		Public Function GetPrintDocument() As Drawing.Printing.PrintDocument Implements IPrintable.GetPrintDocument
			Return CreateWorkbook().GetPrintDocument()
		End Function

		''' <summary>
		''' ブロック作成
		''' </summary>
		''' <returns>ブロック</returns>
		''' <remarks></remarks>
		Private Function CreateBlock() As ILayoutBuilder
			' A new offset dictionary per build, so offsets from one block tree never leak into
			' the next.
			Dim offset As New OffsetDictionary()

			Dim builder As New BlockFactory.Builder()
			builder.ExportType = _exportType
			builder.Offset = offset
			builder.Settings = Settings
			builder.Equipment = Equipment
			builder.DesignDraw = DesignDraw
			builder.DesignManager = _designManager

			Dim factory As BlockFactory = builder.Build()
			Return factory.Create()
		End Function

		''' <summary>
		''' The template path is the application folder joined with the "ReportTemplate" application
		''' setting.
		''' </summary>
		Private Function GetLayout() As SheetLayoutCollection
			Dim templatePath As String = IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("ReportTemplate"))
			Dim manager As New ExcelLayoutManager()
			Return manager.Read(templatePath)
		End Function
	End Class
End Namespace
