Imports Midarel.St.Entity

Namespace Excel
    ''' <summary>
    ''' 帳票レイアウトを Excel マネージャーのシートへ書き出すクラスです。レイアウト 1 件が 1 シートになります。
    ''' </summary>
    Public Class ExcelLayoutSolver

        Private _manager As IExcelManager
        Private _layouts As IEnumerable(Of SheetLayoutEntity)

        Public Sub New(ByVal manager As IExcelManager, ByVal layouts As IEnumerable(Of SheetLayoutEntity))
            _manager = manager
            _layouts = layouts
        End Sub

        ''' <summary>
        ''' 帳票を作成します。表示するレイアウトごとにシートを追加し、最初からあった空のシートは最後に削除します。
        ''' </summary>
        Public Sub Create()
            ' The sheet that was current before any layout is written. It is later matched against
            ' layout names by its string form.
            Dim initialSheet As Object = _manager.Sheet
            Dim names As New List(Of String)
            ' Hidden layouts get no sheet and are not recorded in names.
            For Each layout As SheetLayoutEntity In _layouts
                If Not layout.Visible Then Continue For
                ' A sheet with the same name is reused rather than recreated, so earlier contents
                ' stay and are written over.
                If Not _manager.Exists(layout.Name) Then
                    _manager.Add(layout.Name)
                End If
                ' The cell and print calls below take no sheet argument, so the layout's sheet has
                ' to be made current first.
                _manager.Sheet = layout.Name
                names.Add(layout.Name)

                For Each cell As CellFormatEntity In layout.Items
                    SetCellData(cell)
                Next
                ' Print options are applied after the cells while the same sheet is still current.
                If layout.PrintOptions.Enabled Then
                    SetPrintOptions(layout.PrintOptions)
                End If
            Next

            ' The starting sheet is removed only when at least one layout was written and none
            ' reused its name. When no layout is visible, the workbook is left as it was.
            If names.Count > 0 AndAlso Not names.Contains(Convert.ToString(initialSheet)) Then
                _manager.Sheet = initialSheet
                _manager.Remove()
            End If
            If names.Count > 0 Then
                ' Leaves the first written sheet active.
                _manager.Sheet = names(0)
            End If
        End Sub

        Private Sub SetCellData(ByVal cell As CellFormatEntity)
            ' A cell with no Range is skipped entirely, including its sizes, page break and
            ' picture.
            If String.IsNullOrEmpty(cell.Range) Then Return

            If cell.PageBreak > 0 AndAlso cell.FirstRow > 0 Then
                _manager.SetPageBreak(cell.FirstColumn, cell.FirstRow, cell.PageBreak)
            End If
            If cell.Appearance.Size.Width > 0 Then
                _manager.SetColumnWidth(cell.FirstColumn, cell.LastColumn, cell.Appearance.Size.Width)
            End If
            If cell.Appearance.Size.Height > 0 Then
                _manager.SetRowHeight(cell.FirstRow, cell.LastRow, cell.Appearance.Size.Height)
            End If
            If Not cell.Visible Then
                _manager.SetColumnVisible(cell.FirstColumn, cell.LastColumn, False)
            End If
            If Not cell.RowVisible Then
                _manager.SetRowVisible(cell.FirstRow, cell.LastRow, False)
            End If
            If cell.Appearance.BorderIndex > 0 Then
                _manager.SetBoderStyle(cell.Range, CType(cell.Appearance.BorderIndex, BorderLineIndex),
                                       CType(cell.Appearance.BorderStyle, BorderLineStyle),
                                       ColorTranslator.FromHtml(cell.Appearance.BorderColor))
            End If
            If Not String.IsNullOrEmpty(cell.Appearance.BackColor) Then
                _manager.SetBackColor(cell.Range, cell.Appearance.FillPettern, ColorTranslator.FromHtml(cell.Appearance.BackColor))
            End If
            ' Merging comes before SetValue, which then writes only the top-left cell.
            If cell.Appearance.Merge Then
                _manager.MergeRange(cell.Range)
            End If

            ' Autofit runs after text, value and picture so that it measures the written content.
            SetTextStyle(cell)
            SetValue(cell)
            SetPicture(cell)

            If cell.Appearance.ColumnAutofit Then
                _manager.AutofitColumn(cell.FirstColumn, cell.LastColumn)
            End If
            If cell.Appearance.RowAutofit Then
                _manager.AutofitRow(cell.FirstRow, cell.LastRow)
            End If
        End Sub

        Private Sub SetTextStyle(ByVal cell As CellFormatEntity)
            Dim text As CellTextEntity = cell.Text
            ' Bold, size and color are applied only together with a font family. A color given
            ' without a family has no effect.
            If Not String.IsNullOrEmpty(text.Family) Then
                _manager.SetFontStyle(cell.Range, text.Family, text.Bold, text.Size, ColorTranslator.FromHtml(text.Color))
            End If
            _manager.SetAlignment(cell.Range, text.HorizontalAlignment, text.VerticalAlignment)
            If Not String.IsNullOrEmpty(text.FormatString) Then
                _manager.SetFormatString(cell.Range, text.FormatString)
            End If
            ' Only True is written. False leaves any existing wrap or shrink setting as it is.
            If text.WrapText Then
                _manager.SetWrapText(cell.Range, True)
            End If
            If text.ShrinkToFit Then
                _manager.SetShrinkToFit(cell.Range, True)
            End If
        End Sub

        ''' <summary>
        ''' 値を設定します。結合セルは左上のセルだけ、それ以外は範囲のすべてのセルに書き込みます。
        ''' 先頭の「'」は文字列であることを示す印として取り除きます。
        ''' </summary>
        Private Sub SetValue(ByVal cell As CellFormatEntity)
            If String.IsNullOrEmpty(cell.Text.Value) Then Return

            Dim value As Object = cell.Value
            ' Only one leading quote is removed, and only from strings. For example, "'0123" is
            ' written as "0123".
            If TypeOf value Is String AndAlso DirectCast(value, String).StartsWith("'") Then
                value = DirectCast(value, String).Substring(1)
            End If

            ' Columns form the outer loop. When the cell is merged, the first pass writes
            ' (FirstColumn, FirstRow) and returns.
            For column As Integer = cell.FirstColumn To cell.LastColumn
                For row As Integer = cell.FirstRow To cell.LastRow
                    _manager.SetValue(column, row, value)
                    If cell.Appearance.Merge Then Return
                Next
            Next
        End Sub

        Private Sub SetPicture(ByVal cell As CellFormatEntity)
            ' In-memory image data takes precedence over a file path. When neither is present, no
            ' picture is placed.
            If cell.Image.Data IsNot Nothing Then
                _manager.SetPicture(cell.FirstColumn, cell.FirstRow, cell.Image.Data, cell.Image.Zoom)
            ElseIf cell.Image.FileExists() Then
                _manager.SetPicture(cell.FirstColumn, cell.FirstRow, cell.Image.FilePath, cell.Image.Zoom)
            End If
        End Sub

        Private Sub SetPrintOptions(ByVal options As SheetPrintOptionsEntity)
            Dim printOptions As IExcelPrintOptions = _manager.PrintOptions
            printOptions.SetPrintMargins(options.LeftMargin, options.TopMargin, options.RightMargin, options.BottomMargin)
            printOptions.SetMaxPages(options.MaxPagesHorizontally, options.MaxPagesVertically)
            printOptions.SetPaperSizes(options.PaperSize)
            printOptions.SetOrientation(options.Orientation)
        End Sub

    End Class
End Namespace
