' Wraps a SpreadsheetGear workbook behind IExcelManager, keeping one workbook and one current
' worksheet as shared state that most members read. The constructor or Load supplies the workbook
' and makes its first sheet current. Sheet switches the current sheet and Remove deletes it. Cell,
' format, picture, visibility and autofit calls act only on the current sheet, while Copy works on
' sheets named by the caller. Indices arrive column-first and zero-based; they are passed to the
' library row-first, or turned into one-based A1-style whole-row or whole-column references. Print
' settings go through a SpreadsheetGearPrintOption that writes straight into the current sheet's
' page setup.
Imports System.IO

Namespace Excel
''' <summary>
''' SpreadsheetGear操作クラス
''' </summary>
''' <remarks></remarks>
Public Class SpreadsheetGearManager : Implements IExcelManager

	''' <summary>オートフィットの微調整値</summary>
	''' <remarks></remarks>
	Private Const AutofitOffset As Integer = 3

	''' <summary>ワークブック</summary>
	''' <remarks></remarks>
	Private _workbook As SpreadsheetGear.IWorkbook

	''' <summary>ワークシート</summary>
	''' <remarks></remarks>
	Private _worksheet As SpreadsheetGear.IWorksheet

	''' <summary>
	''' シートの最大数を取得します
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property MaxSheets() As Integer Implements IExcelManager.MaxSheets
		Get
			' This is the number of sheets the workbook holds right now, not a limit; it grows
			' with Add and shrinks with Remove.
			Return _workbook.Worksheets.Count
		End Get
	End Property

	''' <summary>
	''' 操作対象のシートを取得・設定します
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property Sheet() As Object Implements IExcelManager.Sheet
		Get
			' The name is returned even when the sheet was chosen by index, so reading Sheet back
			' after setting it to 0 gives the first sheet's name, not 0.
			Return _worksheet.Name
		End Get
		Set(ByVal value As Object)
			' A String is looked up by sheet name and an Integer by zero-based position, as
			' Worksheets(0) elsewhere is the first sheet. A value of any other type leaves the
			' current sheet unchanged, but it is still selected below.
			If TypeOf value Is String Then
				_worksheet = _workbook.Worksheets(CStr(value))
			ElseIf TypeOf value Is Integer Then
				_worksheet = _workbook.Worksheets(CInt(value))
			End If
			' Selecting makes the chosen sheet the workbook's active sheet as well as the target
			' of later calls.
			_worksheet.Select()
		End Set
	End Property

	''' <summary>
	''' 印刷オプションを取得します
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property PrintOptions() As IExcelPrintOptions Implements IExcelManager.PrintOptions
		Get
			' Only a worksheet reference is checked here; the constructor and Load always set one.
			If _worksheet Is Nothing Then Return Nothing
			' A new wrapper is built on each call, but it holds the current sheet's own page
			' setup, so its setters change that sheet directly. A wrapper obtained before a later
			' Sheet change keeps pointing at the old sheet.
			Return New SpreadsheetGearPrintOption(_worksheet.PageSetup)
		End Get
	End Property

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		' A new empty workbook is created so the manager can be used before any Load, with its
		' first sheet current.
		_workbook = SpreadsheetGear.Factory.GetWorkbook()
		_worksheet = _workbook.Worksheets(0)
	End Sub

	''' <summary>
	''' Excelファイルを読み込みます
	''' </summary>
	''' <param name="fileName">読み込むファイルのパス</param>
	''' <remarks></remarks>
	Public Sub Load(ByVal fileName As String) Implements IExcelManager.Load
		' Load replaces the workbook entirely and drops the previous one along with any unsaved
		' changes. The current sheet is reset because the old reference belonged to the discarded
		' workbook.
		_workbook = SpreadsheetGear.Factory.GetWorkbook(fileName)
		_worksheet = _workbook.Worksheets(0)
	End Sub

	''' <summary>
	''' Excelファイルを保存します
	''' </summary>
	''' <param name="fileName">登録するファイルのパス</param>
	''' <remarks></remarks>
	Public Sub Save(ByVal fileName As String) Implements IExcelManager.Save
		' The workbook is always written in Excel8 format, the legacy binary .xls layout, whatever
		' extension fileName has.
		_workbook.SaveAs(fileName, SpreadsheetGear.FileFormat.Excel8)
	End Sub

	''' <summary>
	''' シートを追加します
	''' </summary>
	''' <param name="name">追加するシート名</param>
	''' <remarks></remarks>
	Public Sub Add(ByVal name As String) Implements IExcelManager.Add
		' The new sheet is not made current, so later cell calls still go to the previous sheet
		' until Sheet is set to the new name.
		Dim worksheet As SpreadsheetGear.IWorksheet = _workbook.Worksheets.Add()
		worksheet.Name = name
	End Sub

	''' <summary>
	''' シートを複写します
	''' </summary>
	''' <param name="source">複写元のシート名</param>
	''' <param name="destination">貼り付け先のシート名</param>
	''' <param name="startColumn">開始列のインデックス</param>
	''' <param name="startRow">開始行のインデックス</param>
	''' <param name="finalColumn">終了列のインデックス</param>
	''' <param name="finalRow">終了行のインデックス</param>
	''' <remarks></remarks>
	Public Sub Copy(ByVal source As String, ByVal destination As String, ByVal startColumn As Integer, ByVal startRow As Integer, ByVal finalColumn As Integer, ByVal finalRow As Integer) Implements IExcelManager.Copy
		' Both sheets must already exist under the given names. The same cell block is used on
		' each, so data lands at the same addresses. For example, Copy("A", "B", 0, 0, 3, 9)
		' copies the first 4 columns and 10 rows of A into the same cells of B.
		Dim copy As SpreadsheetGear.IWorksheet = _workbook.Worksheets(source)
		Dim copyRange As SpreadsheetGear.IRange = copy.Cells(startRow, startColumn, finalRow, finalColumn)
		Dim paste As SpreadsheetGear.IWorksheet = _workbook.Worksheets(destination)
		Dim pasteRange As SpreadsheetGear.IRange = paste.Cells(startRow, startColumn, finalRow, finalColumn)
		' Cells takes row before column, so the column-first arguments are swapped when the range
		' is built.
		copyRange.Copy(pasteRange)
		' A range copy does not carry page settings, so margins, fit-to-page, paper size and
		' orientation are copied one by one to make the destination print like the source.
		paste.PageSetup.LeftMargin = copy.PageSetup.LeftMargin
		paste.PageSetup.TopMargin = copy.PageSetup.TopMargin
		paste.PageSetup.RightMargin = copy.PageSetup.RightMargin
		paste.PageSetup.BottomMargin = copy.PageSetup.BottomMargin
		paste.PageSetup.FitToPages = copy.PageSetup.FitToPages
		paste.PageSetup.FitToPagesWide = copy.PageSetup.FitToPagesWide
		paste.PageSetup.FitToPagesTall = copy.PageSetup.FitToPagesTall
		paste.PageSetup.PaperSize = copy.PageSetup.PaperSize
		paste.PageSetup.Orientation = copy.PageSetup.Orientation
	End Sub

	''' <summary>
	''' シートを削除します
	''' </summary>
	''' <remarks></remarks>
	Public Sub Remove() Implements IExcelManager.Remove
		' The delete is skipped when only one sheet is left, so a workbook is never emptied; in
		' that case the call does nothing.
		If _workbook.Worksheets.Count > 1 Then
			_worksheet.Delete()
			' After a delete the removed sheet cannot stay current, so the first remaining sheet
			' becomes the target, whatever position the deleted sheet had.
			_worksheet = _workbook.Worksheets(0)
		End If
	End Sub

	''' <summary>
	''' 値を取得します
	''' </summary>
	''' <param name="columnIndex">列のインデックス</param>
	''' <param name="rowIndex">行のインデックス</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Object Implements IExcelManager.GetValue
		' The interface passes column first, but Cells takes row first, so the arguments are
		' swapped; both are zero-based.
		Return _worksheet.Cells(rowIndex, columnIndex).Value
	End Function

	''' <summary>
	''' 値を登録します
	''' </summary>
	''' <param name="columnIndex">列のインデックス</param>
	''' <param name="rowIndex">行のインデックス</param>
	''' <param name="value">登録する値</param>
	''' <remarks></remarks>
	Public Sub SetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object) Implements IExcelManager.SetValue
		' The same row-first swap as GetValue applies here.
		_worksheet.Cells(rowIndex, columnIndex).Value = value
	End Sub

	''' <summary>
	''' 画像を登録します
	''' </summary>
	''' <param name="columnIndex">開始列のインデックス</param>
	''' <param name="rowIndex">開始行のインデックス</param>
	''' <param name="filePath">登録する画像のパス</param>
	''' <param name="zoom">画像の拡大率(%)</param>
	''' <remarks></remarks>
	Public Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal filePath As String, ByVal zoom As Single) Implements IExcelManager.SetPicture
		Dim bitmap As System.Drawing.Image = Nothing
		' The file is read fully into memory and the image is decoded from that copy, so the file
		' itself is not kept open once the bytes are read.
		Using textStream As New MemoryStream(File.ReadAllBytes(filePath))
			bitmap = System.Drawing.Image.FromStream(textStream)
			' The image is passed to the overload below, which turns it into bytes before placing
			' it. That is why it can be disposed straight afterwards.
			SetPicture(columnIndex, rowIndex, bitmap, zoom)
			bitmap.Dispose()
		End Using
	End Sub

	''' <summary>
	''' 画像を登録します
	''' </summary>
	''' <param name="columnIndex">開始列のインデックス</param>
	''' <param name="rowIndex">開始行のインデックス</param>
	''' <param name="bitmap">登録するビットマップ</param>
	''' <param name="zoom">画像の拡大率(%)</param>
	''' <remarks></remarks>
	Public Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal bitmap As System.Drawing.Image, ByVal zoom As Single) Implements IExcelManager.SetPicture
		Dim c As New System.Drawing.ImageConverter
		' The library adds pictures from encoded bytes, so the image is converted to a byte array
		' first.
		Dim bitmapValue As Byte() = DirectCast(c.ConvertTo(bitmap, GetType(Byte())), Byte())
		Dim left As Double
		Dim top As Double
		Dim windowInfo As SpreadsheetGear.IWorksheetWindowInfo = _worksheet.WindowInfo
		' The zero-based column and row are converted to point offsets from the sheet's top-left,
		' so the picture's top-left corner sits on that cell's corner.
		left = windowInfo.ColumnToPoints(columnIndex)
		top = windowInfo.RowToPoints(rowIndex)
		' Pixels are turned into points using the image's own resolution, since one inch is 72
		' points. For example, 300 pixels at 96 DPI gives 300 × 72 / 96 = 225 points.
		Dim width As Double = bitmap.Width * 72.0 / bitmap.HorizontalResolution
		Dim height As Double = bitmap.Height * 72.0 / bitmap.VerticalResolution
		Dim shape As SpreadsheetGear.Shapes.IShape = _worksheet.Shapes.AddPicture(bitmapValue, left, top, width, height)
		' With the aspect ratio locked, scaling the width below also scales the height, so one
		' zoom value resizes the picture evenly.
		shape.LockAspectRatio = True
		' A zoom of zero or less skips scaling and keeps the natural size computed above. Scaling
		' is anchored at the top-left, so the picture stays on its cell.
		If 0 < zoom Then shape.ScaleWidth(zoom, True, SpreadsheetGear.Shapes.ScaleFrom.TopLeft)
		' The picture's outline is hidden so that no border is drawn around the image.
		shape.Line.Visible = False
	End Sub

	''' <summary>
	''' シートの表示・非表示を設定します
	''' </summary>
	''' <param name="Visible">表示・非表示</param>
	''' <remarks></remarks>
	Public Sub SetSheetVisible(ByVal visible As Boolean) Implements IExcelManager.SetSheetVisible
		' False maps to Hidden rather than any stronger hidden state. Hidden sheets are left out
		' of GetPrintDocument.
		_worksheet.Visible = If(visible, SpreadsheetGear.SheetVisibility.Visible, SpreadsheetGear.SheetVisibility.Hidden)
	End Sub

	''' <summary>
	''' 列の幅を指定します
	''' </summary>
	''' <param name="firstIndex">開始列のインデックス</param>
	''' <param name="lastIndex">終了列のインデックス</param>
	''' <param name="width">文字数を指定</param>
	''' <remarks></remarks>
	Public Sub SetColumnWidth(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal width As Single) Implements IExcelManager.SetColumnWidth
		Dim r As SpreadsheetGear.IRange
		' Only row 0 is used to span the columns; setting ColumnWidth on those cells changes the
		' width of the whole columns.
		r = _worksheet.Range(0, firstIndex, 0, lastIndex)
		r.Cells.ColumnWidth = width
	End Sub

	''' <summary>
	''' 行の高さを指定します
	''' </summary>
	''' <param name="firstIndex">開始行のインデックス</param>
	''' <param name="lastIndex">終了行のインデックス</param>
	''' <param name="height">高さ</param>
	''' <remarks></remarks>
	Public Sub SetRowHeight(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal height As Single) Implements IExcelManager.SetRowHeight
		Dim r As SpreadsheetGear.IRange
		' Likewise only column 0 spans the rows, and setting RowHeight changes the height of every
		' row from firstIndex to lastIndex.
		r = _worksheet.Range(firstIndex, 0, lastIndex, 0)
		r.Cells.RowHeight = height
	End Sub


	''' <summary>
	''' 列の表示・非表示を取得します
	''' </summary>
	''' <param name="columnIndex">開始列のインデックス</param>
	''' <returns>表示・非表示</returns>
	''' <remarks></remarks>
	Public Function GetColumnVisible(ByVal columnIndex As Integer) As Boolean Implements IExcelManager.GetColumnVisible
		' The zero-based index is made one-based before being turned into a column label, and a
		' whole-column reference of the form label:label is built from it.
		Dim columnAddress = VALRIVIA.Framework.Util.StringUtils.ToAlphabet(columnIndex + 1)
		Dim range As String = String.Format("{0}:{1}", columnAddress, columnAddress)
		Return Not _worksheet.Cells(range).Columns.Hidden
	End Function

	''' <summary>
	''' 列の幅を指定します
	''' </summary>
	''' <param name="firstIndex">開始列のインデックス</param>
	''' <param name="lastIndex">終了列のインデックス</param>
	''' <param name="visible">表示・非表示</param>
	''' <remarks></remarks>
	Public Sub SetColumnVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean) Implements IExcelManager.SetColumnVisible
		' Both ends are converted the same way, so one reference covers every column from
		' firstIndex to lastIndex, inclusive.
		Dim firstAddress = VALRIVIA.Framework.Util.StringUtils.ToAlphabet(firstIndex + 1)
		Dim lastAddress = VALRIVIA.Framework.Util.StringUtils.ToAlphabet(lastIndex + 1)
		Dim range As String = String.Format("{0}:{1}", firstAddress, lastAddress)
		_worksheet.Cells(range).Columns.Hidden = Not visible
	End Sub

	''' <summary>
	''' 行の表示・非表示を指定します
	''' </summary>
	''' <param name="firstIndex">開始行のインデックス</param>
	''' <param name="lastIndex">終了行のインデックス</param>
	''' <param name="visible">表示・非表示</param>
	''' <remarks></remarks>
	Public Sub SetRowVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean) Implements IExcelManager.SetRowVisible
		' Row references use one-based numbers, so firstIndex 0 and lastIndex 2 become "1:3",
		' which hides or shows the first three whole rows.
		Dim range As SpreadsheetGear.IRange = _worksheet.Cells(String.Format("{0}:{1}", firstIndex + 1, lastIndex + 1))
		range.Rows.Hidden = Not visible
	End Sub

	''' <summary>
	''' 罫線を設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="index">罫線の位置</param>
	''' <param name="style">罫線のスタイル</param>
	''' <param name="color">罫線の色</param>
	''' <remarks></remarks>
	Public Sub SetBoderStyle(ByVal range As String, ByVal index As BorderLineIndex, ByVal style As BorderLineStyle, ByVal color As System.Drawing.Color) Implements IExcelManager.SetBoderStyle
		' The range is an A1-style address string on the current sheet, not index pairs like the
		' cell methods.
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		Dim border As SpreadsheetGear.IBorder = Nothing
		' The border is picked before any style is applied. An unknown position throws, so the
		' style code below always has a border to work on.
		Select Case index
			Case BorderLineIndex.DiagonalDown
				border = r.Borders(SpreadsheetGear.BordersIndex.DiagonalDown)
			Case BorderLineIndex.DiagonalUp
				border = r.Borders(SpreadsheetGear.BordersIndex.DiagonalUp)
			Case BorderLineIndex.EdgeBottom
				border = r.Borders(SpreadsheetGear.BordersIndex.EdgeBottom)
			Case BorderLineIndex.EdgeLeft
				border = r.Borders(SpreadsheetGear.BordersIndex.EdgeLeft)
			Case BorderLineIndex.EdgeRight
				border = r.Borders(SpreadsheetGear.BordersIndex.EdgeRight)
			Case BorderLineIndex.EdgeTop
				border = r.Borders(SpreadsheetGear.BordersIndex.EdgeTop)
			Case BorderLineIndex.InsideHorizontal
				border = r.Borders(SpreadsheetGear.BordersIndex.InsideHorizontal)
			Case BorderLineIndex.InsideVertical
				border = r.Borders(SpreadsheetGear.BordersIndex.InsideVertical)
			Case Else
				Throw New System.ArgumentException("罫線の位置が不正です。", "index")
		End Select

		' Some styles set only the line style or only the weight; the other keeps whatever the
		' border already had. For example, Dashed leaves a previous Medium weight in place. An
		' unlisted style changes neither.
		Select Case style
			Case BorderLineStyle.None
				border.LineStyle = SpreadsheetGear.LineStyle.None
			Case BorderLineStyle.Thin
				border.LineStyle = SpreadsheetGear.LineStyle.Continuous
				border.Weight = SpreadsheetGear.BorderWeight.Thin
			Case BorderLineStyle.Medium
				border.LineStyle = SpreadsheetGear.LineStyle.Continuous
				border.Weight = SpreadsheetGear.BorderWeight.Medium
			Case BorderLineStyle.Dashed
				border.LineStyle = SpreadsheetGear.LineStyle.Dash
			Case BorderLineStyle.Dotted
				border.LineStyle = SpreadsheetGear.LineStyle.Dot
			Case BorderLineStyle.Thick
				border.LineStyle = SpreadsheetGear.LineStyle.Continuous
				border.Weight = SpreadsheetGear.BorderWeight.Thick
			Case BorderLineStyle.Double
				border.LineStyle = SpreadsheetGear.LineStyle.Double
			' Hair sets only the weight and leaves the existing line style as it was.
			Case BorderLineStyle.Hair
				border.Weight = SpreadsheetGear.BorderWeight.Hairline
			Case BorderLineStyle.MediumDashed
				border.LineStyle = SpreadsheetGear.LineStyle.Dash
				border.Weight = SpreadsheetGear.BorderWeight.Medium
			Case BorderLineStyle.DashDot
				border.LineStyle = SpreadsheetGear.LineStyle.DashDot
			Case BorderLineStyle.MediumDashDot
				border.LineStyle = SpreadsheetGear.LineStyle.DashDot
				border.Weight = SpreadsheetGear.BorderWeight.Medium
			Case BorderLineStyle.DashDotDot
				border.LineStyle = SpreadsheetGear.LineStyle.DashDotDot
			Case BorderLineStyle.MediumDashDotDot
				border.LineStyle = SpreadsheetGear.LineStyle.DashDotDot
				border.Weight = SpreadsheetGear.BorderWeight.Medium
			Case BorderLineStyle.SlantedDashDot
				border.LineStyle = SpreadsheetGear.LineStyle.SlantDashDot
		End Select
		' The color is applied for every accepted position, including None and styles not listed
		' above.
		border.Color = color
	End Sub

	''' <summary>
	''' 背景色を設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="pattern">パターン</param>
	''' <param name="color">色</param>
	''' <remarks></remarks>
	Public Sub SetBackColor(ByVal range As String, ByVal pattern As Integer, ByVal color As System.Drawing.Color) Implements IExcelManager.SetBackColor
		' As with borders, the range is an A1-style address on the current sheet.
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		Dim interior As SpreadsheetGear.IInterior = r.Interior
		' The fill color is set before the pattern, so it is applied even when the pattern code is
		' not recognised.
		interior.Color = color

		' Codes 0 to 18 select a fill pattern; 0 removes the fill and 1 is solid. Any other code
		' leaves the existing pattern unchanged.
		Select Case pattern
			Case Is = 0
				interior.Pattern = SpreadsheetGear.Pattern.None
			Case Is = 1
				interior.Pattern = SpreadsheetGear.Pattern.Solid
			Case Is = 2
				interior.Pattern = SpreadsheetGear.Pattern.Gray50
			Case Is = 3
				interior.Pattern = SpreadsheetGear.Pattern.Gray75
			Case Is = 4
				interior.Pattern = SpreadsheetGear.Pattern.Gray25
			Case Is = 5
				interior.Pattern = SpreadsheetGear.Pattern.Horizontal
			Case Is = 6
				interior.Pattern = SpreadsheetGear.Pattern.Vertical
			Case Is = 7
				interior.Pattern = SpreadsheetGear.Pattern.Down
			Case Is = 8
				interior.Pattern = SpreadsheetGear.Pattern.Up
			Case Is = 9
				interior.Pattern = SpreadsheetGear.Pattern.Checker
			Case Is = 10
				interior.Pattern = SpreadsheetGear.Pattern.SemiGray75
			Case Is = 11
				interior.Pattern = SpreadsheetGear.Pattern.LightHorizontal
			Case Is = 12
				interior.Pattern = SpreadsheetGear.Pattern.LightVertical
			Case Is = 13
				interior.Pattern = SpreadsheetGear.Pattern.LightDown
			Case Is = 14
				interior.Pattern = SpreadsheetGear.Pattern.LightUp
			Case Is = 15
				interior.Pattern = SpreadsheetGear.Pattern.Grid
			Case Is = 16
				interior.Pattern = SpreadsheetGear.Pattern.CrissCross
			Case Is = 17
				interior.Pattern = SpreadsheetGear.Pattern.Gray16
			Case Is = 18
				interior.Pattern = SpreadsheetGear.Pattern.Gray8
		End Select
		' The pattern color is set to the same color as the fill, so a patterned fill uses one
		' color for both.
		interior.PatternColor = color
	End Sub

	''' <summary>
	''' フォントのスタイルを設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="family">フォント名</param>
	''' <param name="bold">太字にするかどうか</param>
	''' <param name="size">フォントサイズ</param>
	''' <param name="color">色</param>
	''' <remarks></remarks>
	Public Sub SetFontStyle(ByVal range As String, ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As System.Drawing.Color) Implements IExcelManager.SetFontStyle
		' The name, size, bold flag and color are all set on each call, so callers must pass every
		' value even to change one.
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		Dim font As SpreadsheetGear.IFont = r.Font
		font.Name = family
		font.Size = size
		font.Bold = bold
		font.Color = color
	End Sub

	''' <summary>
	''' 配置を設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="horizontal">水平方法に対する配置</param>
	''' <param name="vertical">垂直方向に対する配置</param>
	''' <remarks></remarks>
	Public Sub SetAlignment(ByVal range As String, ByVal horizontal As Integer, ByVal vertical As Integer) Implements IExcelManager.SetAlignment
		' Horizontal codes 0 to 7 map in order from General to Distributed; any other value leaves
		' the horizontal alignment as it was.
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		Select Case horizontal
			Case Is = 0
				r.HorizontalAlignment = SpreadsheetGear.HAlign.General
			Case Is = 1
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Left
			Case Is = 2
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Center
			Case Is = 3
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Right
			Case Is = 4
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Fill
			Case Is = 5
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Justify
			Case Is = 6
				r.HorizontalAlignment = SpreadsheetGear.HAlign.CenterAcrossSelection
			Case Is = 7
				r.HorizontalAlignment = SpreadsheetGear.HAlign.Distributed
		End Select

		' Vertical codes start at Top, not General, so 0 means Top here but General for the
		' horizontal code. Out-of-range values leave the vertical alignment unchanged.
		Select Case vertical
			Case Is = 0
				r.VerticalAlignment = SpreadsheetGear.VAlign.Top
			Case Is = 1
				r.VerticalAlignment = SpreadsheetGear.VAlign.Center
			Case Is = 2
				r.VerticalAlignment = SpreadsheetGear.VAlign.Bottom
			Case Is = 3
				r.VerticalAlignment = SpreadsheetGear.VAlign.Justify
			Case Is = 4
				r.VerticalAlignment = SpreadsheetGear.VAlign.Distributed
		End Select
	End Sub

	''' <summary>
	''' 折り返して全体を表示するかどうかを設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="wrapText">折り返して全体を表示するかどうか</param>
	''' <remarks></remarks>
	Public Sub SetWrapText(ByVal range As String, ByVal wrapText As Boolean) Implements IExcelManager.SetWrapText
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		r.WrapText = wrapText
	End Sub

	''' <summary>
	''' 縮小して全体を表示するかどうかを設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="shrinkToFit">縮小して全体を表示するかどうか</param>
	''' <remarks></remarks>
	Public Sub SetShrinkToFit(ByVal range As String, ByVal shrinkToFit As Boolean) Implements IExcelManager.SetShrinkToFit
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		r.ShrinkToFit = shrinkToFit
	End Sub

	''' <summary>
	''' ハイパーリンクを設定します
	''' </summary>
	''' <param name="columnIndex">開始列のインデックス</param>
	''' <param name="rowIndex">開始行のインデックス</param>
	''' <param name="value"></param>
	''' <param name="address"></param>
	''' <remarks></remarks>
	Public Sub SetHyperlinks(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object, ByVal address As String) Implements IExcelManager.SetHyperlinks
		Dim links As SpreadsheetGear.IHyperlinks = _worksheet.Hyperlinks
		' The link is anchored on one cell, using the same row-first swap, and value's text
		' becomes the displayed text. A Nothing value raises a NullReferenceException before any
		' link is added.
		links.Add(_worksheet.Cells(rowIndex, columnIndex), address, Nothing, Nothing, value.ToString)
	End Sub

	''' <summary>
	''' 数値の書式を設定します
	''' </summary>
	''' <param name="range">セル範囲</param>
	''' <param name="formatString">書式</param>
	''' <remarks></remarks>
	Public Sub SetFormatString(ByVal range As String, ByVal formatString As String) Implements IExcelManager.SetFormatString
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		' The format string is passed to the library unchanged, so it must use spreadsheet
		' number-format syntax.
		r.NumberFormat = formatString
	End Sub

	''' <summary>
	''' 改ページを設定します
	''' </summary>
	''' <param name="columnIndex">開始列のインデックス</param>
	''' <param name="rowIndex">開始行のインデックス</param>
	''' <param name="type">種類</param>
	''' <remarks></remarks>
	Public Sub SetPageBreak(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal type As Integer) Implements IExcelManager.SetPageBreak
		' The integer is stored as the cell's page-break setting; it is placed using the same
		' row-first swap as the other cell calls.
		_worksheet.Cells(rowIndex, columnIndex).PageBreak = type
	End Sub

	''' <summary>
	''' セルを結合します
	''' </summary>
	''' <param name="range">範囲を指定します</param>
	''' <remarks></remarks>
	Public Sub MergeRange(ByVal range As String) Implements IExcelManager.MergeRange
		Dim r As SpreadsheetGear.IRange = _worksheet.Range(range)
		' Any exception from Merge is discarded, so a range that cannot be merged is left as it
		' was and the caller gets no error.
		Try
			r.Merge()
		Catch ex As Exception
			' Do nothing.
		End Try
	End Sub

	''' <summary>
	''' 列幅を自動設定する機能を実行します
	''' </summary>
	''' <param name="firstIndex">実行するセル範囲（開始列）を指定します</param>
	''' <param name="lastIndex">実行するセル範囲（終了列）を指定します</param>
	''' <remarks></remarks>
	Public Sub AutofitColumn(ByVal firstIndex As Integer, ByVal lastIndex As Integer) Implements IExcelManager.AutofitColumn
		' Both ends are inclusive, and each column is handled on its own; if firstIndex is greater
		' than lastIndex nothing is done.
		For i As Integer = firstIndex To lastIndex
			Dim range As String = String.Format("{0}:{0}", VALRIVIA.Framework.Util.StringUtils.ToAlphabet(i + 1))
			Dim r As SpreadsheetGear.IRange = _worksheet.Range(range).Columns
			' The hidden state is saved before autofit and restored afterwards, so a hidden column
			' stays hidden after its width changes.
			Dim hidden As Boolean = r.Hidden
			r.AutoFit()
			' オートフィットの微調整.
			r.ColumnWidth += AutofitOffset
			r.Hidden = hidden
		Next
	End Sub

	''' <summary>
	''' 行高さを自動設定する機能を実行します
	''' </summary>
	''' <param name="firstIndex">実行するセル範囲（開始行）を指定します</param>
	''' <param name="lastIndex">実行するセル範囲（終了行）を指定します</param>
	''' <remarks></remarks>
	Public Sub AutofitRow(ByVal firstIndex As Integer, ByVal lastIndex As Integer) Implements IExcelManager.AutofitRow
		For i As Integer = firstIndex To lastIndex
			' The one-based row number forms a whole-row reference, so index 4 becomes "5:5".
			Dim range As String = String.Format("{0}:{0}", i + 1)
			Dim r As SpreadsheetGear.IRange = _worksheet.Range(range).Rows
			' As with columns, the hidden state is restored after autofit. Rows get no extra
			' offset after fitting.
			Dim hidden As Boolean = r.Hidden
			r.AutoFit()
			r.Hidden = hidden
		Next
	End Sub

	''' <summary>
	''' 印刷ドキュメントを取得します
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetPrintDocument() As System.Drawing.Printing.PrintDocument Implements IExcelManager.GetPrintDocument
		' Only sheets whose state is Visible are included, in workbook order. If none is visible,
		' an empty list is passed to the print document.
		Dim printable As New List(Of SpreadsheetGear.IPrintable)
		For Each wsheet As SpreadsheetGear.IWorksheet In _workbook.Sheets
			If wsheet.Visible = SpreadsheetGear.SheetVisibility.Visible Then
				printable.Add(wsheet)
			End If
		Next
		' The document covers every collected sheet, not only the current one, and uses each
		' sheet's own page setup.
		Dim ret As New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(printable)
		Return ret
	End Function

End Class

''' <summary>
''' SpreadsheetGearの印刷オプションクラス
''' </summary>
''' <remarks></remarks>
Public Class SpreadsheetGearPrintOption : Implements IExcelPrintOptions

	''' <summary>ページ設定</summary>
	Private _pageSetup As SpreadsheetGear.IPageSetup

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="pageSetup"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal pageSetup As SpreadsheetGear.IPageSetup)
		' The page setup is held by reference, so every setter below changes the sheet it came
		' from at once.
		_pageSetup = pageSetup
	End Sub

	''' <summary>
	''' 印刷時の等倍の用紙サイズでの余白を設定します
	''' </summary>
	''' <param name="left">左余白</param>
	''' <param name="top">上余白</param>
	''' <param name="right">右余白</param>
	''' <param name="bottom">下余白</param>
	''' <remarks></remarks>
	Public Sub SetPrintMargins(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) Implements IExcelPrintOptions.SetPrintMargins
		' The four margins are set together; nothing converts them, so the values must be in the
		' units the page setup expects.
		_pageSetup.LeftMargin = left
		_pageSetup.TopMargin = top
		_pageSetup.RightMargin = right
		_pageSetup.BottomMargin = bottom
	End Sub

	''' <summary>
	''' 縮小・拡大印刷時の設定を行います
	''' </summary>
	''' <param name="horizontally">横方向の用紙数</param>
	''' <param name="vertically">縦方向の用紙数</param>
	''' <remarks></remarks>
	Public Sub SetMaxPages(ByVal horizontally As Integer, ByVal vertically As Integer) Implements IExcelPrintOptions.SetMaxPages
		' Fit-to-page is turned on when either count is non-zero. For example, (1, 0) turns
		' fitting on with one page across and stores 0 as the page count down.
		If horizontally <> 0 OrElse vertically <> 0 Then
			_pageSetup.FitToPages = True
			_pageSetup.FitToPagesWide = horizontally
			_pageSetup.FitToPagesTall = vertically
		Else
			' When both counts are zero, fitting is turned off and the earlier wide and tall
			' counts are left as they were.
			_pageSetup.FitToPages = False
		End If
	End Sub

	''' <summary>
	''' 用紙サイズを設定します
	''' </summary>
	''' <param name="paperSize">印刷に使う用紙サイズの規格</param>
	''' <remarks></remarks>
	Public Sub SetPaperSizes(ByVal paperSize As Integer) Implements IExcelPrintOptions.SetPaperSizes
		' The integer is stored as the page setup's paper size code unchanged, so it must be a
		' code the library accepts.
		_pageSetup.PaperSize = paperSize
	End Sub

	''' <summary>
	''' 用紙の印刷方向を設定します
	''' </summary>
	''' <param name="pageOrientation">用紙の印刷方向</param>
	''' <remarks></remarks>
	Public Sub SetOrientation(ByVal pageOrientation As Integer) Implements IExcelPrintOptions.SetOrientation
		' The orientation is likewise stored as a raw integer code.
		_pageSetup.Orientation = pageOrientation
	End Sub

End Class
End Namespace
