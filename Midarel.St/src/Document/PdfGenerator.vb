' Writes pipe diagrams as PDF files: one file per outdoor setting plus one project file with
' system, annotation and list pages. Generate rebuilds the draw objects, then ExportWiring draws
' each unit's blueprint onto the shared DesignDraw surface, and ExportTotal draws the project-wide
' pages onto that same surface. Each page comes from FixPageObject. It reads the text and line
' objects from DesignDraw, hides them, and takes an image of one page-sized strip. It places that
' image through ReportLayoutSolver.CreateReport and then redraws the strip's text and lines as
' vectors. GetPageSize supplies the strip size and caches it.
Imports System.Drawing
Imports Infragistics.Documents.Report
Imports System.IO
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports Midarel.Entity
Imports Midarel.St.Graphics

Namespace Document
	Public Class PdfGenerator
		Inherits AbstractGenerator

		Private Const WiringFileNameFormat As String = "{0}.pdf"
		Private Const ProjectFileNameFormat As String = "{0}_Project.pdf"

		Private _designManager As DesignManager

		Public Sub New(ByVal exportType As ExportType, ByVal settings As Settings, ByVal equipment As EquipmentEntity, _
									 ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal project As ProjectEntity, _
									 ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
			MyBase.New(exportType, settings, equipment, designDraw, project, messageManager)

			Dim g As New FrameGraphics(DesignDraw, Settings, Equipment)
			g.No = 1
		End Sub

		''' <summary>
		'''     pdfファイル作成
		''' </summary>
		''' <param name="filePath">出力ファイルパス</param>
		''' <history version="2.0.1">
		'''		2012/06/06
		'''		アウトドアライン情報初期化
		''' </history>
		Public Overrides Sub Generate(ByVal filePath As String)
			'for new instance
			_designManager = New DesignManager(Settings, Equipment)
			' Same rebuild as the Excel path: a fresh manager, then create, reposition and
			' rule-check each outdoor setting before anything is drawn.
			Dim controller As New Controller.PipeController(Settings, Equipment)
			For Each settingOut As OutdoorSetting In Settings.OutdoorSettings
				_designManager.Create(settingOut.No)
				Dim g As DrawLineageEntity = _designManager.GetDrawObject(settingOut.No)
				g.RebuildPosition()
				controller.CheckInfo(g, Settings.OptionSetting.Specify.PipingRuleCheck)
			Next

			' If filePath names an existing file, its folder is used; otherwise filePath itself is
			' treated as the output folder.
			Dim directory As String = filePath
			If IO.File.Exists(filePath) Then
				directory = Path.GetDirectoryName(filePath)
			End If

			Dim list As New List(Of DrawLineageEntity)
			' Running counter for units without a name; it is incremented before each use, so the
			' first unnamed unit already gets the incremented default name and named units do not
			' advance it.
			Dim name As String = OptionStrings.DefaultOutdoorName

			For Each settingOut As OutdoorSetting In Settings.OutdoorSettings
				Dim g As DrawLineageEntity = _designManager.GetDrawObject(settingOut.No)
				' Collected in outdoor-setting order for the annotation page in ExportTotal.
				list.Add(g)
				Dim unitName As String = settingOut.UnitName
				If String.IsNullOrEmpty(unitName) Then
					name = StringUtils.IncrementString(name)
					unitName = name
				End If
				ExportWiring(directory, settingOut, unitName)
			Next

			ExportTotal(directory, list)
		End Sub

		''' <summary>
		'''     配管図をpdf出力する
		''' </summary>
		''' <param name = "directory">フォルダパス</param>
		''' <param name = "outdoor">室外機設定</param>
		''' <param name = "name">室外機名称</param>
		''' <remarks></remarks>
		Private Sub ExportWiring(ByVal directory As String, ByVal outdoor As OutdoorSetting, ByVal name As String)
			Dim result As New Report()

			result.Info.Title = Settings.OptionSetting.Frame.DrawingName
			result.Info.Author = Environment.UserName
			result.Info.Creator = My.Application.Info.ProductName
			result.Info.Copyright = My.Application.Info.Copyright

			' Each PDF gets its own solver; Load must come before any CreateReport call because it
			' fills the layout collection.
			Dim solver As New ReportLayoutSolver()

			solver.Load()
			solver.Settings = Settings

			Dim g As New UnitGraphics(DesignDraw, Settings, Equipment)
			g.ExportType = ExportType.Pdf

			Dim d As DrawLineageEntity = _designManager.GetDrawObject(outdoor.No)
			' Draws this unit's blueprint onto DesignDraw, which FixPageObject then slices into
			' pages.
			g.DrawBlueprintObject(d)

			Dim pageSize As Size = GetPageSize()
			Dim blueprintHeight As Integer = Convert.ToInt32(DesignDraw.DesignHeight)
			' pdf出力
			For y As Integer = 0 To blueprintHeight \ pageSize.Height - 1
				Dim rect As New Rectangle(0, y * pageSize.Height, pageSize.Width, pageSize.Height)
				FixPageObject(result, solver, rect)
				' Page counter kept on the solver, advanced once per strip.
				solver.No += 1
			Next

			'システム配管出力
			If IsOutputSystemObject Then
				g.DrawSystemObject()
				FixPageObject(result, solver, New Rectangle(0, 0, pageSize.Width, pageSize.Height))
			End If

			Dim filePath As String = Path.Combine(directory, String.Format(WiringFileNameFormat, name))
			result.Publish(filePath, FileFormat.PDF)
			OnGenerated(filePath)
		End Sub

		''' <summary>
		''' Page order: system piping if enabled, then annotations, system list and outdoor list as
		''' one page each, then the indoor list sliced into strips like a blueprint. Each Draw call
		''' redraws DesignDraw, and the FixPageObject after it captures what is currently drawn.
		''' </summary>
		Public Sub ExportTotal(ByVal directory As String, ByVal list As List(Of DrawLineageEntity))
			Dim solver As New ReportLayoutSolver()

			solver.Load()
			solver.Settings = Settings

			Dim g As New UnitGraphics(DesignDraw, Settings, Equipment)
			g.ExportType = ExportType.Pdf

			Dim pageSize As Size = GetPageSize()

			Dim result As New Report()
			result.Info.Title = Settings.OptionSetting.Frame.DrawingName
			result.Info.Author = Environment.UserName
			result.Info.Creator = My.Application.Info.ProductName
			result.Info.Copyright = My.Application.Info.Copyright

			'システム配管出力
			If IsOutputSystemObject Then
				g.DrawSystemObject()
				FixPageObject(result, solver, New Rectangle(0, 0, pageSize.Width, pageSize.Height))
			End If
			'エリア、詳細注記出力
			g.DrawAnnotationObject(list)
			FixPageObject(result, solver, New Rectangle(0, 0, pageSize.Width, pageSize.Height))
			'システムリスト出力
			g.DrawSystemList()
			FixPageObject(result, solver, New Rectangle(0, 0, pageSize.Width, pageSize.Height))
			'室外リスト出力
			g.DrawOutdoorList()
			FixPageObject(result, solver, New Rectangle(0, 0, pageSize.Width, pageSize.Height))
			'室内リスト出力
			g.DrawIndoorList()

			' pdf出力
			For y As Integer = 0 To Convert.ToInt32(DesignDraw.DesignHeight) \ pageSize.Height - 1
				Dim rect As New Rectangle(0, y * pageSize.Height, pageSize.Width, pageSize.Height)
				FixPageObject(result, solver, rect)
				solver.No += 1
			Next
			' The project file is named from the property name with the "{0}_Project.pdf" pattern.
			Dim filePath As String = Path.Combine(directory, String.Format(ProjectFileNameFormat, Settings.SystemSetting.PropertyName))
			result.Publish(filePath, FileFormat.PDF)
			OnGenerated(filePath)
		End Sub

		''' <summary>
		''' Text objects and line objects are each selected, set invisible and read out before the
		''' image is taken, then drawn by the solver as vector text and lines over the image.
		''' </summary>
		Private Sub FixPageObject(ByVal report As Report, ByVal solver As ReportLayoutSolver, ByVal rect As Rectangle)
			Dim drawingTextObjects As New Dictionary(Of Integer, UI.Forms.Control.Design.ObjectProperty)
			DesignDraw.ObjectSelectType(PubConst.enumControlEraserMode.emDrawString)
			DesignDraw.ObjectVisible = False
			DesignDraw.GetObjectParameter(drawingTextObjects)
			Dim wiringLineObjects As New Dictionary(Of Integer, UI.Forms.Control.Design.ObjectProperty)
			DesignDraw.ObjectSelectType(PubConst.enumControlEraserMode.emDrawLine)
			DesignDraw.ObjectVisible = False
			DesignDraw.GetObjectParameter(wiringLineObjects)

			Using image As Image = DesignDraw.GetImage(False, rect)
				report = solver.CreateReport(report, image)

				'文字出力
				For Each [property] As UI.Forms.Control.Design.ObjectProperty In drawingTextObjects.Values
					Dim rectObjectText As New Rectangle([property].Left, [property].Top, [property].Right - [property].Left, [property].Bottom - [property].Top)
					' Only objects lying wholly inside the strip are drawn; one that crosses a
					' strip edge is drawn as a vector on neither page.
					If Not rect.Contains(rectObjectText) Then
						Continue For
					End If

					' Y is shifted by the strip top to page coordinates; X is unshifted because
					' every strip starts at x = 0.
					solver.DrawText([property].Text, [property].Left, [property].Top - rect.Top, [property].FontSize)
				Next
				'配管線
				For Each [property] As UI.Forms.Control.Design.ObjectProperty In wiringLineObjects.Values
					Dim rectObjectLine As New Rectangle([property].Left, [property].Top, [property].Right - [property].Left, [property].Bottom - [property].Top)
					If Not rect.Contains(rectObjectLine) Then
						Continue For
					End If
					Dim l As Integer = [property].Left
					Dim t As Integer = [property].Top
					Dim r As Integer = [property].Right
					Dim b As Integer = [property].Bottom
					Dim o As Single = [property].Rotation
					' Rotation picks which diagonal of the bounding box the line follows. For 0–89
					' and 180–269 top and bottom are swapped; for box L10 T20 R50 B60 at 45° that
					' gives (10,60)–(50,20). Other ranges run top-left to bottom-right. Values
					' matching no branch, such as 89.5, negatives or 360 and above, keep top to
					' bottom.
					If o >= 0 AndAlso o <= 89 Then
						t = [property].Bottom
						b = [property].Top
					ElseIf o >= 90 AndAlso o <= 179 Then
						t = [property].Top
						b = [property].Bottom
					ElseIf o >= 180 AndAlso o <= 269 Then
						t = [property].Bottom
						b = [property].Top
					ElseIf o >= 270 AndAlso o <= 359 Then
						t = [property].Top
						b = [property].Bottom
					End If
					solver.DrawLine(l, t - rect.Top, r, b - rect.Top, [property].LineWidth, ToReportDashStyle([property].LineStyle), [property].LineColor)
				Next
			End Using
		End Sub

		''' <summary>
		'''     タイトルがある配管図のサイズ
		''' </summary>
		''' <returns>タイトルがある配管図サイズ</returns>
		''' <remarks>配管図サイズはタイトルなしサイズであるため、タイトルありに計算する</remarks>
		Private Function GetPageSize() As Size
			' A Static local in an instance method persists per instance, so the size is computed
			' once and then returned. If no frame lines exist it stays Empty and is recomputed on
			' every call.
			Static result As Size = Size.Empty
			If Not result.Equals(Size.Empty) Then
				Return result
			End If

			Dim drawingManager As New Manager.DrawingManager
			Dim drawing As DrawingEntity = drawingManager.GetDrawing()
			Dim frameLines As DesignCollection = drawing.GetBlueprintCollection("FrameLine")
			' The page size is the largest Right and largest Bottom over all "FrameLine" blueprint
			' objects.
			For Each frameLine As DesignEntity In frameLines
				If result.Width < frameLine.Right Then
					result.Width = frameLine.Right
				End If
				If result.Height < frameLine.Bottom Then
					result.Height = frameLine.Bottom
				End If
			Next
			Return result
		End Function

		''' <summary>
		''' Maps the drawing's line-style values to the numbers 0–4 that ReportLayoutSolver.DrawLine
		''' casts to a dash style; unknown styles fall back to 0, as solid does.
		''' </summary>
		Private Function ToReportDashStyle(ByVal lineStyle As Integer) As Integer
			Select Case lineStyle
				Case PubConst.enumLineStyle.emLineSolid
					Return 0
				Case PubConst.enumLineStyle.emLineDash
					Return 1
				Case PubConst.enumLineStyle.emLineChain1
					Return 2
				Case PubConst.enumLineStyle.emLineChain2
					Return 3
				Case PubConst.enumLineStyle.emLineDot
					Return 4
				Case Else
					Return 0
			End Select
		End Function
	End Class
End Namespace
