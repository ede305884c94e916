' Builds a single-page PDF from spreadsheet-style calls: values, pictures, borders, alignment and
' merges are addressed by zero-based column and row indexes. These calls are laid onto one
' Infragistics report grid. Any call that touches a position first grows the grid's columns and
' rows, and creates cells from column 0 up to it, through GetCell, FillCell, FillColumn and
' FillRow. _cellMap remembers where each cell was created so that later calls, and spans made by
' merges, resolve to the same cell. Save must come last. It pads empty rows, widens auto-fit
' pictures to the final column count and sizes the page to the fixed column widths before
' publishing.
Imports Infragistics.Documents.Reports.Report
Imports Infragistics.Documents.Reports.Report.Grid
Imports Infragistics.Documents.Reports.Report.Section
Imports Infragistics.Documents.Reports.Report.Text
Imports IGF = Infragistics.Documents.Reports.Graphics
Imports Midarel.St.Excel
Imports Midarel.St.Extensions.Reports

Namespace Pdf
    Public Class AdvantageGridManager
        Implements IGridManager

        ''' <summary>
        ''' The report, section and grid are created once in the constructor, and all content goes
        ''' into this one grid.
        ''' </summary>
        Private _report As Report
        Private _section As ISection
        Private _grid As IGrid
        ''' <summary>
        ''' Mirrors the grid's columns in index order, so _columns(i) is column i. _rows does the
        ''' same for rows.
        ''' </summary>
        Private _columns As New List(Of IGridColumn)
        Private _rows As New List(Of IGridRow)
        ''' <summary>
        ''' Keys are the positions where cells were created. After a merge, the key is the cell's
        ''' top-left corner, and positions inside its span are resolved by ContainsCell and GetCell
        ''' rather than stored.
        ''' </summary>
        Private _cellMap As New Dictionary(Of Position, IGridCell)
        ''' <summary>
        ''' Tallest picture height after zoom, used by SetPageSize as the minimum page content
        ''' height.
        ''' </summary>
        Private _maximumImageHeight As Single
        ''' <summary>
        ''' Picture cells registered with autoColumnSet; at save time each is merged out to the last
        ''' column.
        ''' </summary>
        Private _autoFitImageCell As New Dictionary(Of Position, IGridCell)

        Public Sub New()
            _report = New Report()
            _section = _report.AddSection()
            _grid = _section.AddGrid()
        End Sub

        ''' <summary>
        ''' 保存時点で必要な状態を行います
        ''' </summary>
        Private Sub PrepareSave()
            ' AddPlaceHolder can add columns, so it must run before AutofitImageCell reads
            ' _columns.Count. Both must run before SetPageSize totals the column widths.
            AddPlaceHolder()
            AutofitImageCell()
            SetPageSize()
        End Sub

        Public Sub Save(ByVal filePath As String)
            PrepareSave()

            _report.Publish(filePath, FileFormat.PDF)
        End Sub

        ''' <summary>
        ''' Checks exact keys only, so a row covered solely by a merged cell that starts in an
        ''' earlier row reports False.
        ''' </summary>
        Private Function ExistsCellInRow(ByVal row As Integer) As Boolean
            For col As Integer = 0 To _columns.Count - 1
                Dim pos As New Position(col, row)
                If _cellMap.ContainsKey(pos) Then Return True
            Next
            Return False
        End Function

        Private Sub AddPlaceHolder()
            For row As Integer = 0 To _rows.Count - 1
                ' A row with no cell reporting HasContents, including a row created only as the
                ' row below a bottom border, gets a placeholder.
                If Not Enumerable.Range(0, _columns.Count) _
                    .Where(Function(columnIndex) ContainsCell(columnIndex, row)) _
                    .Select(Function(columnIndex) GetCell(New Position(columnIndex, row))) _
                    .Any(Function(cell) cell.HasContents()) Then
                    AddPlaceHolder(row)
                End If
            Next
        End Sub

        Private Sub AddPlaceHolder(ByVal row As Integer)
            For col As Integer = 0 To _columns.Count - 1
                ' Every column gets a gap of fixed height 10; a spanned position resolves to its
                ' merged cell, which then gets one gap per covered column.
                GetCell(New Position(col, row)).AddGap().Height = New FixedHeight(10)
            Next
        End Sub

        Private Sub AutofitImageCell()
            For Each pair In _autoFitImageCell.Keys
                Dim image = Me._autoFitImageCell(pair)
                ' Merges from the picture's column to the last column in the same row. This
                ' happens at save time because only then is the column count final.
                Me.MergeRange(pair.Column, pair.Row, _columns.Count - 1, pair.Row)
            Next
        End Sub

        Private Sub SetPageSize()
            ' Only columns with a FixedWidth are summed; columns still at the default MaxWidth add
            ' nothing.
            Dim listWidth As Single = 0
            For Each column In _columns
                Dim width = TryCast(column.Width, FixedWidth)
                If width IsNot Nothing Then
                    listWidth += width.Value
                End If
            Next
            ' For example, fixed widths 50 and 30 with left and right paddings of 20 each give a
            ' page width of 120.
            Dim pageSizeWidth = listWidth + _section.PagePaddings.Left + _section.PagePaddings.Right
            ' Height is the larger of the tallest picture and the current page height, plus the
            ' top and bottom paddings.
            Dim pageSizeHeight As Single = Math.Max(_maximumImageHeight, _section.PageSize.Height) + _section.PagePaddings.Top + _section.PagePaddings.Bottom

            ' With no fixed-width column, the page size set earlier (for example by SetPaperSizes)
            ' is kept; otherwise it is replaced.
            If listWidth <> 0 Then
                _section.PageSize = New PageSize(pageSizeWidth, pageSizeHeight)
            End If
        End Sub

        Public Sub SetColumnWidth(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal width As Single)
            For i As Integer = firstIndex To lastIndex
                ' Width is scaled by 10, so width 5 becomes FixedWidth 50. Missing columns are
                ' created first by GetColumn.
                GetColumn(i).Width = New FixedWidth(width * 10)
            Next
        End Sub

        Public Sub SetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object, ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As System.Drawing.Color, ByVal horizontalAlignment As Integer, ByVal verticalAlignment As Integer) Implements IGridManager.SetValue
            Dim position As New Position(columnIndex, rowIndex)
            AddText(position, value, family, bold, size, color, horizontalAlignment, verticalAlignment)
        End Sub

        ''' <summary>
        ''' value.ToString() throws NullReferenceException for Nothing. An empty family keeps the
        ''' library's default text style, so bold, size and color are ignored then.
        ''' </summary>
        Private Sub AddText(ByVal position As Position, ByVal value As Object, ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As System.Drawing.Color, ByVal horizontalAlignment As Integer, ByVal verticalAlignment As Integer)
            Dim cell = GetCell(position)
            Dim text As IText = cell.AddText()
            If String.IsNullOrEmpty(family) Then
                text.AddContent(value.ToString())
            Else
                text.AddContent(value.ToString(), GetTextStyle(family, bold, size, color))
            End If
            Dim ha = IntToHorizontalAlignment(horizontalAlignment)
            Dim va = IntToVerticalAlignment(verticalAlignment)
            text.Alignment = New TextAlignment(ha, va)
        End Sub

        ''' <summary>
        ''' The System.Drawing color is wrapped in an Infragistics color for a solid brush; bold
        ''' picks Bold, otherwise Regular.
        ''' </summary>
        Private Function GetTextStyle(ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As System.Drawing.Color) As Text.Style
            Dim fs = If(bold, IGF.FontStyle.Bold, IGF.FontStyle.Regular)
            Dim f As New IGF.Font(family, size, fs)
            Dim brush As New IGF.SolidColorBrush(New IGF.Color(color))
            Return New Text.Style(f, brush)
        End Function

        ''' <summary>
        ''' Sets only the vertical alignment. It goes on the cell, not on text already added, for
        ''' every position in the parsed region, creating cells as needed.
        ''' </summary>
        Public Sub SetAlignment(ByVal regionString As String, ByVal vertical As Integer)
            Dim region As Midarel.St.Region = Region.Parse(regionString)
            For row As Integer = region.FirstRow To region.LastRow
                For column As Integer = region.FirstColumn To region.LastColumn
                    Dim cell = GetCell(New Position(column, row))
                    cell.Alignment.Vertical = IntToVerticalAlignment(vertical)
                Next
            Next
        End Sub

        ''' <summary>
        ''' 1 and -1 both map to Left, 2 to Center and 3 to Right; any other value throws
        ''' ArgumentException.
        ''' </summary>
        Private Function IntToHorizontalAlignment(ByVal alignmentValue As Integer) As Alignment
            Select Case alignmentValue
                Case 2
                    Return Alignment.Center
                Case 1
                    Return Alignment.Left
                Case 3
                    Return Alignment.Right
                Case -1
                    Return Alignment.Left
                Case Else
                    Throw New ArgumentException("無効な配置方法です。", "alignment")
            End Select
        End Function

        ''' <summary>
        ''' 0 maps to Top, 1 and -1 to Middle and 2 to Bottom; any other value throws
        ''' ArgumentException.
        ''' </summary>
        Private Function IntToVerticalAlignment(ByVal alignmentValue As Integer) As Alignment
            Select Case alignmentValue
                Case 1
                    Return Alignment.Middle
                Case 0
                    Return Alignment.Top
                Case 2
                    Return Alignment.Bottom
                Case -1
                    Return Alignment.Middle
                Case Else
                    Throw New ArgumentException("無効な配置方法です。", "alignment")
            End Select
        End Function

        Public Sub SetBorderStyle(ByVal regionString As String, ByVal borderIndex As Excel.BorderLineIndex, ByVal borderStyle As Excel.BorderLineStyle, ByVal color As System.Drawing.Color)
            Dim region As Region = Region.Parse(regionString)
            ' One pen serves every side: its color comes from the argument, and its width and dash
            ' come from the border style, for example Thick gives width 3.
            Dim pen As New IGF.Pen(New IGF.Color(color), GetBorderWidth(borderStyle), GetDashStyle(borderStyle))
            Dim border As New Borders(pen)
            For column As Integer = region.FirstColumn To region.LastColumn
                For row As Integer = region.FirstRow To region.LastRow
                    SetCellBorderStyle(region, column, row, borderIndex, border)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Applies one side of the pen-based borders to one cell, chosen by borderIndex. Inside
        ''' indexes skip the region's last row or column, so the region's outer edge is left alone.
        ''' </summary>
        Private Sub SetCellBorderStyle(ByVal targetRegion As Region, ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal borderIndex As Excel.BorderLineIndex, ByVal borders As Borders)
            Dim cell = GetCell(New Position(columnIndex, rowIndex))
            Select Case borderIndex
                Case Excel.BorderLineIndex.EdgeLeft
                    cell.Borders.Left = borders.Left
                Case Excel.BorderLineIndex.EdgeTop
                    cell.Borders.Top = borders.Top
                Case Excel.BorderLineIndex.EdgeRight
                    cell.Borders.Right = borders.Right
                Case Excel.BorderLineIndex.EdgeBottom
                    ' First fills the row below from column 0 to this column if no cell covers
                    ' it, which also adds that row to the grid.
                    If Not ContainsCell(columnIndex, rowIndex + 1) Then
                        FillCell(0, columnIndex, rowIndex + 1)
                    End If
                    cell.Borders.Bottom = borders.Bottom
                Case Excel.BorderLineIndex.InsideHorizontal
                    ' For a region covering rows 2 to 4, rows 2 and 3 get a bottom border and row
                    ' 4 does not.
                    If rowIndex <> targetRegion.LastRow Then
                        If Not ContainsCell(columnIndex, rowIndex + 1) Then
                            FillCell(0, columnIndex, rowIndex + 1)
                        End If
                        cell.Borders.Bottom = borders.Bottom
                    End If

                Case Excel.BorderLineIndex.InsideVertical
                    ' For a region covering columns 1 to 3, only columns 1 and 2 get a right
                    ' border.
                    If columnIndex <> targetRegion.LastColumn Then
                        cell.Borders.Right = borders.Right
                    End If

                Case Excel.BorderLineIndex.OuterFrame
                    ' Each edge test is separate, so a corner cell gets two sides; a one-cell
                    ' region gets all four through recursive calls with the edge indexes.
                    If columnIndex = targetRegion.FirstColumn Then
                        SetCellBorderStyle(targetRegion, columnIndex, rowIndex, BorderLineIndex.EdgeLeft, borders)
                    End If
                    If columnIndex = targetRegion.LastColumn Then
                        SetCellBorderStyle(targetRegion, columnIndex, rowIndex, BorderLineIndex.EdgeRight, borders)
                    End If
                    If rowIndex = targetRegion.FirstRow Then
                        SetCellBorderStyle(targetRegion, columnIndex, rowIndex, BorderLineIndex.EdgeTop, borders)
                    End If
                    If rowIndex = targetRegion.LastRow Then
                        SetCellBorderStyle(targetRegion, columnIndex, rowIndex, BorderLineIndex.EdgeBottom, borders)
                    End If
                Case Else
                    ' Any other borderIndex leaves the cell unchanged.
                    Return
            End Select
        End Sub

        ''' <summary>
        ''' Dashed, Dotted, DashDot and DashDotDot map to the matching dash, while Double and Thin
        ''' both draw solid.
        ''' </summary>
        Private Function GetDashStyle(ByVal borderStyle As Excel.BorderLineStyle) As IGF.DashStyle
            Select Case borderStyle
                Case Excel.BorderLineStyle.Dashed
                    Return IGF.DashStyle.Dash
                Case Excel.BorderLineStyle.Dotted
                    Return IGF.DashStyle.Dot
                Case Excel.BorderLineStyle.DashDot
                    Return IGF.DashStyle.DashDot
                Case Excel.BorderLineStyle.DashDotDot
                    Return IGF.DashStyle.DashDotDot
                Case Excel.BorderLineStyle.[Double]
                    Return IGF.DashStyle.Solid
                Case Excel.BorderLineStyle.Thin
                    Return IGF.DashStyle.Solid
            End Select
        End Function

        ''' <summary>
        ''' The four Medium styles give 2, Thick gives 3, Thin gives 0.5, and every other style,
        ''' Double included, gives 1.
        ''' </summary>
        Public Function GetBorderWidth(ByVal borderStyle As Excel.BorderLineStyle) As Single
            Select Case borderStyle
                Case Excel.BorderLineStyle.Medium,
                    Excel.BorderLineStyle.MediumDashed,
                    Excel.BorderLineStyle.MediumDashDot,
                    Excel.BorderLineStyle.MediumDashDotDot
                    Return 2
                Case Excel.BorderLineStyle.Thick
                    Return 3
                Case Excel.BorderLineStyle.Thin
                    Return 0.5
                Case Else
                    Return 1
            End Select
        End Function

        ''' <summary>
        ''' Creates missing cells first, then returns the cell stored at this position or the merged
        ''' cell whose span covers it. For example, with a cell at (1,2) with ColSpan 2, asking for
        ''' (2,2) returns that cell.
        ''' </summary>
        Private Function GetCell(ByVal position As Position) As IGridCell
            If Not ContainsCell(position.Column, position.Row) Then
                FillCell(0, position.Column, position.Row)
            End If

            If _cellMap.ContainsKey(position) Then
                Return _cellMap(position)
            Else
                For Each p As Position In _cellMap.Keys
                    Dim cell = _cellMap(p)
                    Dim columnRange As New Range(p.Column, cell.ColSpan + p.Column - 1)
                    Dim rowRange As New Range(p.Row, cell.RowSpan + p.Row - 1)
                    If columnRange.Within(position.Column) AndAlso _
                        rowRange.Within(position.Row) Then
                        Return cell
                    End If
                Next
                ' Reached only if filling still left the position uncovered.
                Throw New ArgumentOutOfRangeException()
            End If
        End Function

        ''' <summary>
        ''' Cells are appended to the row in column order starting at column 0, so the Nth cell in a
        ''' row lines up with column N. Positions already covered by a span get no new cell.
        ''' </summary>
        Private Sub FillCell(ByVal columnFrom As Integer, ByVal columnTo As Integer, ByVal rowIndex As Integer)
            Dim row As IGridRow = GetRow(rowIndex)
            For i As Integer = columnFrom To columnTo
                FillColumn(i)
                Dim position As New Position(i, rowIndex)
                If Not ContainsCell(position.Column, position.Row) Then
                    Dim c As IGridCell = row.AddCell()
                    _cellMap.Add(position, c)
                End If
            Next
        End Sub

        Private Function GetColumn(ByVal columnIndex As Integer) As IGridColumn
            FillColumn(columnIndex)
            Return _columns(columnIndex)
        End Function

        ''' <summary>
        ''' Appends MaxWidth columns until index limit exists; with one column and limit 3, three
        ''' columns are added.
        ''' </summary>
        Private Sub FillColumn(ByVal limit As Integer)
            Do While _columns.Count < limit + 1
                Dim column = _grid.AddColumn()
                column.Width = MaxWidth.Instance
                _columns.Add(column)
            Loop
        End Sub

        Private Function GetRow(ByVal rowIndex As Integer) As IGridRow
            FillRow(rowIndex)
            Return _rows(rowIndex)
        End Function

        Private Sub FillRow(ByVal limit As Integer)
            Do While _rows.Count < limit + 1
                Dim row = _grid.AddRow()
                ' KeepSolid is set on each new row, so the library is asked not to split the row.
                row.KeepSolid = True
                _rows.Add(row)
            Loop
        End Sub

        Public Sub MergeRange(ByVal regionString As String)
            Dim region As Region = Region.Parse(regionString)
            MergeRange(region.FirstColumn, region.FirstRow, region.LastColumn, region.LastRow)
        End Sub

        ''' <summary>
        ''' Only spans are set on the top-left cell, for example columns 1 to 3 give ColSpan 3.
        ''' Lookups for the covered positions then resolve to this cell through the span checks.
        ''' </summary>
        Private Sub MergeRange(ByVal firstColumn As Integer, ByVal firstRow As Integer, ByVal lastColumn As Integer, ByVal lastRow As Integer)
            Dim cell As IGridCell = GetCell(New Position(firstColumn, firstRow))
            cell.ColSpan = lastColumn - firstColumn + 1
            cell.RowSpan = lastRow - firstRow + 1
        End Sub

        Public Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal filePath As String, ByVal zoom As Single)
            Dim bitmap As System.Drawing.Image = Nothing
            ' The whole file is read into memory and decoded from a MemoryStream. Pictures added
            ' this way are never auto-fitted.
            Using stream As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(filePath))
                bitmap = System.Drawing.Image.FromStream(stream)
                SetPicture(columnIndex, rowIndex, bitmap, zoom, False)
            End Using
        End Sub

        ''' <summary>
        ''' Anchors the picture top-left with ratio kept and a margin of 1. Its size is the bitmap
        ''' size times zoom, so 200×100 at zoom 0.5 becomes 100×50. Registering the same position
        ''' twice with autoColumnSet throws from Dictionary.Add.
        ''' </summary>
        Public Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal bitmap As System.Drawing.Image, ByVal zoom As Single, ByVal autoColumnSet As Boolean)
            Dim pos = New Position(columnIndex, rowIndex)
            Dim cell As IGridCell = GetCell(pos)
            cell.Alignment = New ContentAlignment(Alignment.Left, Alignment.Top)
            Dim image As IImage = cell.AddImage(New IGF.Image(bitmap))
            image.KeepRatio = True
            image.Margins.All = 1
            image.Width = New FixedWidth(bitmap.Width * zoom)
            image.Height = New FixedHeight(bitmap.Height * zoom)
            _maximumImageHeight = Math.Max(_maximumImageHeight, bitmap.Height * zoom)

            If autoColumnSet Then
                _autoFitImageCell.Add(pos, cell)
            End If
        End Sub

        Public Sub SetPaperSizes(ByVal paperSize As Integer)
            Me._section.PageSize = IntToPageSize(paperSize)
        End Sub

        ''' <summary>
        ''' 8, 9 and 11 select A3, A4 and A5; every other value falls back to Executive. SetPageSize
        ''' may replace this at save time.
        ''' </summary>
        Private Function IntToPageSize(ByVal paperSize As Integer) As PageSize
            Select Case paperSize
                Case 8
                    Return PageSizes.A3
                Case 9
                    Return PageSizes.A4
                Case 11
                    Return PageSizes.A5
                Case Else
                    Return PageSizes.Executive
            End Select
        End Function

        Public Sub SetOrientation(ByVal pageOrientation As Integer)
            _section.PageOrientation = IntToOrientation(pageOrientation)
        End Sub

        ''' <summary>
        ''' 0 gives Landscape and 1 gives Portrait; any other value throws ArgumentException.
        ''' </summary>
        Private Function IntToOrientation(ByVal pageOrientationNo As Integer) As Infragistics.Documents.Reports.Report.PageOrientation
            Select Case pageOrientationNo
                Case 0
                    Return Infragistics.Documents.Reports.Report.PageOrientation.Landscape
                Case 1
                    Return Infragistics.Documents.Reports.Report.PageOrientation.Portrait
                Case Else
                    Throw New ArgumentException("無効な印刷方向です。", "pageOrientaionNo")
            End Select
        End Function

        ''' <summary>
        ''' Each margin is scaled by 100, so 0.5 becomes a padding of 50. These paddings are added
        ''' to the page size by SetPageSize.
        ''' </summary>
        Public Sub SetPrintMargins(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double)
            _section.PagePaddings.Left = CSng(left * 100)
            _section.PagePaddings.Top = CSng(top * 100)
            _section.PagePaddings.Right = CSng(right * 100)
            _section.PagePaddings.Bottom = CSng(bottom * 100)
        End Sub

        Public Sub SetPageBreak(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
            'エクスプレスレポートでの改ページはグリッドセルの改行で代用する
            Dim cell As IGridCell = GetCell(New Position(columnIndex, rowIndex))
            cell.AddGap()
        End Sub

        ''' <summary>
        ''' First an exact key lookup, then a linear scan of every cell's span, so the cost grows
        ''' with the number of cells. The spans run from p.Column to p.Column + ColSpan - 1, and
        ''' from p.Row to p.Row + RowSpan - 1.
        ''' </summary>
        Private Function ContainsCell(ByVal column As Integer, ByVal row As Integer) As Boolean
            If _cellMap.ContainsKey(New Position(column, row)) Then Return True

            For Each p As Position In _cellMap.Keys
                Dim cell = _cellMap(p)
                Dim columnRange As New Range(p.Column, cell.ColSpan + p.Column - 1)
                Dim rowRange As New Range(p.Row, cell.RowSpan + p.Row - 1)
                If columnRange.Within(column) AndAlso _
                    rowRange.Within(row) Then
                    Return True
                End If
            Next
            Return False
        End Function
    End Class

End Namespace
