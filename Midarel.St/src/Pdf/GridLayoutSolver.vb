' Writes a sheet layout onto an AdvantageGridManager. Create first builds the cells to output from
' a sorted copy of the layout items. It drops cells lying in hidden rows and pulls the remaining
' cells up by the number of rows hidden. It then sends each cell's page break, column width,
' borders, merge, alignment, value and picture to the manager, and applies print options last. The
' manager and layout given to the constructor are the only state.
Imports Midarel.St.Entity

Namespace Pdf
    ''' <summary>
    ''' AdvantageGridManagerの帳票形式を表現するクラス
    ''' </summary>
    Public Class GridLayoutSolver

#Region "プロパティー"
        ''' <summary>
        ''' Target grid that receives every width, border, value, picture and print setting.
        ''' </summary>
        Private _manager As AdvantageGridManager
        ''' <summary>
        ''' Source layout. Its Items are cloned before sorting, and its PrintOptions are read after
        ''' all cells are written.
        ''' </summary>
        Private _layout As SheetLayoutEntity
#End Region

#Region "コンストラクター"
        ''' <summary>
        ''' GridLayoutSolverクラスの新しいインスタンスを生成する。
        ''' </summary>
        Public Sub New(ByVal manager As AdvantageGridManager, ByVal layout As SheetLayoutEntity)
            ' ◇Pdfソルバー
            _manager = manager
            _layout = layout
        End Sub
#End Region

#Region "メソッド"
        ''' <summary>
        ''' 帳票を作成する。
        ''' </summary>
        Public Sub Create()
            For Each cell As CellFormatEntity In GetOutputLayout()
                SetCellData(cell)
            Next

            ' Print options go to the manager only when Enabled is set, and only after every cell
            ' has been written.
            If _layout.PrintOptions.Enabled Then
                SetPrintOptions(_layout.PrintOptions)
            End If
        End Sub

        ''' <summary>
        ''' 非表示設定のセルを除いたレイアウトを取得する。
        ''' </summary>
        Private Function GetOutputLayout() As CellFormatCollection
            ' The sort and all removals below act on the collection returned by Clone, not on
            ' _layout.Items directly.
            Dim layout As CellFormatCollection = _layout.Items.Clone()
            layout.Sort()

            ' Counts cells removed at or before the outer position. Subtracting it from i keeps
            ' the index on the next unvisited cell after removals shift the list left. The guard
            ' below stops once that index passes the end of the shrunken list.
            Dim offsetedNumberOfHiddenRows As Integer = 0
            For i As Integer = 0 To layout.Count - 1
                Dim hiddenelementIndex As Integer = i - offsetedNumberOfHiddenRows
                If hiddenelementIndex >= layout.Count Then
                    Exit For
                End If

                Dim hiddenCell As CellFormatEntity = layout(hiddenelementIndex)
                ' Only cells whose rows are hidden drive removal. A visible cell stays here but
                ' may still be removed or shifted when a later hidden cell is processed.
                If hiddenCell.RowVisible Then Continue For

                Dim offsetedNumberOfHidden As Integer = 0
                ' VB evaluates the For upper bound once, so k is reduced by offsetedNumberOfHidden
                ' to stay on the right element as targets are removed.
                For k As Integer = 0 To layout.Count - 1
                    Dim targetIndex As Integer = k - offsetedNumberOfHidden
                    Dim targetCell As CellFormatEntity = layout(targetIndex)
                    If hiddenCell Is targetCell Then Continue For

                    ' A target whose rows fall entirely inside the hidden cell's rows is dropped,
                    ' whatever its columns. If it sat before the hidden cell, the outer offset
                    ' grows as well, so the outer index still lands on the next cell.
                    If ContainsHiddenRows(hiddenCell, targetCell) Then
                        If targetIndex < layout.IndexOf(hiddenCell) Then offsetedNumberOfHiddenRows += 1
                        offsetedNumberOfHidden += 1
                        layout.Remove(targetCell)
                    Else
                        ' Any other target keeps its place, but its row span is adjusted for the
                        ' hidden rows.
                        OffsetNumberOfHiddenRows(hiddenCell, targetCell)
                    End If
                Next

                layout.Remove(hiddenCell)
                offsetedNumberOfHiddenRows += 1
            Next

            Return layout
        End Function

        ''' <summary>
        ''' 非表示の行を含んでいるかどうかを返す。
        ''' </summary>
        Private Function ContainsHiddenRows(ByVal hiddenCell As CellFormatEntity, ByVal targetCell As CellFormatEntity) As Boolean
            ' Returns true when the target's rows lie within the hidden cell's rows, ends
            ' included. For example, hidden rows 3–5 contain 3–5 and 4–4 but not 2–4 or 4–6.
            ' Columns are not compared.
            Return ((hiddenCell.FirstRow <= targetCell.FirstRow _
                AndAlso Not hiddenCell.LastRow < targetCell.LastRow))
        End Function

        ''' <summary>
        ''' 非表示行をセル位置に含んでいた場合のオフセットを行う。
        ''' </summary>
        Private Sub OffsetNumberOfHiddenRows(ByVal hiddenCell As CellFormatEntity, ByVal targetCell As CellFormatEntity)
            ' Four row cases are checked in order, and a target wholly above the hidden rows
            ' matches none of them and is left alone. In this first case the target spans the
            ' hidden rows: with hidden rows 3–4 and target 2–6, -2 is passed to OffsetLast.
            If ContainsHiddenRows(targetCell, hiddenCell) Then
                targetCell.OffsetLast(0, -(hiddenCell.LastRow - hiddenCell.FirstRow + 1))
            ElseIf Range.Within(targetCell.FirstRow, hiddenCell.FirstRow, hiddenCell.LastRow) Then
                ' Here the target starts inside the hidden rows and runs past them. For example,
                ' hidden 3–4 and target 4–7 pass 1 to OffsetFirst. The Offset amount is then
                ' computed from FirstRow as it stands after that call, so the two calls must stay
                ' in this order.
                targetCell.OffsetFirst(0, hiddenCell.LastRow - targetCell.FirstRow + 1)
                targetCell.Offset(0, -(targetCell.FirstRow - hiddenCell.FirstRow))
            ElseIf Range.Within(targetCell.LastRow, hiddenCell.FirstRow, hiddenCell.LastRow) Then
                ' Here the target ends inside the hidden rows: with hidden rows 5–6 and target
                ' 3–5, -(5 - 5 + 1) = -1 is passed to OffsetLast.
                targetCell.OffsetLast(0, -(targetCell.LastRow - hiddenCell.FirstRow + 1))
            ElseIf hiddenCell.LastRow < targetCell.LastRow Then
                ' Here the hidden rows lie wholly above the target: with hidden rows 3–4 and
                ' target 8–9, the target moves by -2 through Offset.
                targetCell.Offset(0, -(hiddenCell.LastRow - hiddenCell.FirstRow + 1))
            End If
        End Sub

        ''' <summary>
        ''' セル情報を設定する。
        ''' </summary>
        ''' <param name="cell">レイアウトセルエンティティ</param>
        Private Sub SetCellData(ByVal cell As CellFormatEntity)
            ' Cells without a Range are skipped entirely, including their page break, width and
            ' picture.
            If (String.IsNullOrEmpty(cell.Range)) Then Return

            Me.SetPageBreak(cell)

            ' A zero or negative width leaves the column width as the manager already has it.
            If cell.Appearance.Size.Width > 0 Then
                Me.SetColumnWidth(cell.FirstColumn, cell.LastColumn, cell.Appearance.Size.Width)
            End If

            If Not cell.Visible Then
                Me.SetColumnVisible(cell.FirstColumn, cell.LastColumn, cell.Visible)
            End If

            If Not cell.RowVisible Then
                Me.SetRowVisible(cell.FirstRow, cell.LastRow, cell.RowVisible)
            End If

            If cell.Appearance.BorderIndex > 0 Then
                Me.SetBorderStyle(cell.Range, cell.Appearance)
            End If

            If Not String.IsNullOrEmpty(cell.Appearance.BackColor) Then
                Me.SetBackColor(cell.Range, cell.Appearance.FillPettern, cell.Appearance.BackColor)
            End If

            ' Merging happens before the value is written. SetValue then writes a merged cell's
            ' value only into its first column and row.
            If cell.Appearance.Merge Then
                Me.MergeRange(cell.Range)
            End If

            Me.SetTextStyle(cell)
            Me.SetValue(cell)
            Me.SetPicture(cell)
        End Sub

        ''' <summary>
        ''' 列幅を設定する。
        ''' </summary>
        ''' <param name="firstIndex">開始列インデックス(1 Base)</param>
        ''' <param name="lastIndex">終了列インデックス(1 Base)</param>
        ''' <param name="width">幅</param>
        Private Sub SetColumnWidth(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal width As Single)
            _manager.SetColumnWidth(firstIndex, lastIndex, width)
        End Sub

        ''' <summary>
        ''' 列の表示・非表示を設定する。
        ''' </summary>
        ''' <param name="firstIndex">開始列インデックス(1 Base)</param>
        ''' <param name="lastIndex">終了列インデックス(1 Base)</param>
        ''' <param name="visible">表示・非表示フラグ</param>
        Private Sub SetColumnVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean)
        End Sub

        ''' <summary>
        ''' 行の表示・非表示を設定する。
        ''' </summary>
        ''' <param name="firstIndex">開始列インデックス(1 Base)</param>
        ''' <param name="lastIndex">終了列インデックス(1 Base)</param>
        ''' <param name="visible">表示・非表示フラグ</param>
        Private Sub SetRowVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean)
        End Sub

        ''' <summary>
        ''' 罫線の色・スタイルを設定する。
        ''' </summary>
        ''' <param name="range">適用範囲(ex: A1等)</param>
        ''' <param name="appearance">セル外観エンティティ</param>
        Public Sub SetBorderStyle(ByVal range As String, ByVal appearance As CellAppearanceEntity)
            ' BorderColor is parsed by ColorTranslator.FromHtml, so it accepts HTML forms such as
            ' "#FF0000" or a known color name.
            _manager.SetBorderStyle(range, _
                                     appearance.BorderIndex, _
                                     appearance.BorderStyle, _
                                     ColorTranslator.FromHtml(appearance.BorderColor))
        End Sub

        ''' <summary>
        ''' 背景色を設定する。
        ''' </summary>
        ''' <param name="range">適用範囲(ex: A1等)</param>
        ''' <param name="pattern">パターンスタイル</param>
        ''' <param name="color">色</param>
        Private Sub SetBackColor(ByVal range As String, ByVal pattern As Integer, ByVal color As String)
        End Sub

        ''' <summary>
        ''' テキストスタイルを設定する。
        ''' </summary>
        ''' <param name="cell">レイアウトセルエンティティ</param>
        Private Sub SetTextStyle(ByVal cell As CellFormatEntity)
            ' Only vertical alignment is set for the whole range here. Horizontal alignment
            ' reaches the manager cell by cell through SetValue.
            _manager.SetAlignment(cell.Range, cell.Text.VerticalAlignment)
        End Sub

        ''' <summary>
        ''' セル値を設定する。
        ''' </summary>
        Private Sub SetValue(ByVal cell As CellFormatEntity)
            ' Skips when Text.Value is empty. The value written is cell.Value, formatted when
            ' FormatString is set; for example, "{0:000}" with 7 gives "007".
            If String.IsNullOrEmpty(cell.Text.Value) Then Return

            Dim value As Object = cell.Value

            If Not String.IsNullOrEmpty(cell.Text.FormatString) Then
                value = String.Format(cell.Text.FormatString, value)
            End If

            ' A leading apostrophe is dropped, so "'0123" is written as "0123".
            If value.ToString.StartsWith("'") Then
                value = value.ToString.Substring(1)
            End If

            ' Without a merge, the same value and font go to every cell in the range, with columns
            ' in the outer loop and rows in the inner one. For example, columns 2–3 by rows 1–3
            ' give six SetValue calls.
            For c = cell.FirstColumn To cell.LastColumn
                For r = cell.FirstRow To cell.LastRow

                    _manager.SetValue(c, _
                                         r, _
                                         value, _
                                         cell.Text.Family, _
                                         cell.Text.Bold, _
                                         cell.Text.Size, _
                                         ColorTranslator.FromHtml(cell.Text.Color), _
                                         cell.Text.HorizontalAlignment, _
                                         cell.Text.VerticalAlignment)

                    '結合している場合は最初のセルのみ設定する。
                    If cell.Appearance.Merge Then Exit Sub
                Next r
            Next c
        End Sub

        ''' <summary>
        ''' 画像を設定する。
        ''' </summary>
        ''' <param name="cell">レイアウトセルエンティティ</param>
        Private Sub SetPicture(ByVal cell As CellFormatEntity)
            ' Byte data takes priority over a file path, and when there is neither data nor an
            ' existing file, nothing is placed. In both cases the picture is anchored at the
            ' range's first column and row.
            If cell.Image.Data Is Nothing AndAlso Not cell.Image.FileExists() Then Return
            If cell.Image.Data IsNot Nothing Then
                _manager.SetPicture(cell.FirstColumn, cell.FirstRow, cell.Image.Data, cell.Image.Zoom, True)
            Else
                _manager.SetPicture(cell.FirstColumn, cell.FirstRow, cell.Image.FilePath, cell.Image.Zoom)
            End If
        End Sub

        ''' <summary>
        ''' 改ページを設定する
        ''' </summary>
        Private Sub SetPageBreak(ByVal cell As CellFormatEntity)
            ' A break is set only when PageBreak is positive and the cell starts on row 1 or
            ' later. It is placed at the cell's first column and row.
            If (cell.PageBreak <= 0 OrElse cell.FirstRow <= 0) Then Return
            _manager.SetPageBreak(cell.FirstColumn, cell.FirstRow)
        End Sub

        ''' <summary>
        ''' 印刷設定項目を設定する。
        ''' </summary>
        ''' <param name="optionSetting">印刷設定エンティティ</param>
        Private Sub SetPrintOptions(ByVal optionSetting As SheetPrintOptionsEntity)
            ' Margins are passed in left, top, right, bottom order, followed by paper size and
            ' orientation.
            _manager.SetPrintMargins(optionSetting.LeftMargin, optionSetting.TopMargin, optionSetting.RightMargin, optionSetting.BottomMargin)
            _manager.SetPaperSizes(optionSetting.PaperSize)
            _manager.SetOrientation(optionSetting.Orientation)
        End Sub

        Private Sub MergeRange(ByVal range As String)
            _manager.MergeRange(range)
        End Sub

        Private Sub AutofitColumn(ByVal firstIndex As Integer, ByVal lastIndex As Integer)
        End Sub

        Private Sub AutofitRow(ByVal firstIndex As Integer, ByVal lastIndex As Integer)
        End Sub

#End Region

    End Class

End Namespace
