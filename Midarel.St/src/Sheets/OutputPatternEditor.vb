' Drives a checkbox grid in which each inner cell pairs a document type (its column) with a page
' type (its row), and turns the checked cells into output patterns. The constructor tags columns 1
' to 3 and rows 1 to 6 with those types, and every pattern reader casts the tags back. Row 0 and
' column 0 hold header checkboxes. A click on a header pushes its value across that line, and
' ChangeCheckStateTop then recounts every header as checked, unchecked or mixed. The inner area
' runs over columns 1 to MaxColumns-3 and rows 1 to MaxRows-1. The last two columns are only
' enabled or disabled, by ChangePreviewEnabled, according to whether their row has a checked cell.
Namespace Sheets
    ''' <summary>
    ''' 帳票出力パターンエディターの処理クラス
    ''' </summary>
    Public Class OutputPatternEditor
        Inherits AbstractSheets

        ''' <summary>
        ''' Column 0 and row 0 are the header lines, so every loop over the inner area starts at 1
        ''' to skip them.
        ''' </summary>
        Private Const AllCheckColumn As Integer = 0
        Private Const AllCheckRow As Integer = 0

        '<summary>
        'コンストラクタ
        '</summary>
        Public Sub New(ByVal baseSheets As UI.Forms.Control.SettingSheet)
            ' The tags are set as soon as the base is built, because GetPattern and
            ' GetPreviewPattern cast them back to types.
            MyBase.New(baseSheets, Nothing)
            SetPatternTag()
        End Sub

        Private Sub SetPatternTag()
            ' The list order fixes the mapping: column 1 is Excel, column 2 is Dxf and column 3 is
            ' Pdf. The offset of one leaves header column 0 untagged.
            Dim docTypes As New List(Of DocumentType) From {DocumentType.Excel, _
                                                            DocumentType.Dxf, _
                                                            DocumentType.Pdf}
            For index As Integer = 0 To docTypes.Count - 1
                sheets.Columns(index + 1).Tag = docTypes(index)
            Next

            ' In the same way, row 1 is Report through row 6, which is Price, and row 0 stays the
            ' header row.
            Dim pageTypes As New List(Of PageType) From {PageType.Report, _
                                                         PageType.Table, _
                                                         PageType.Piping, _
                                                         PageType.Wiring, _
                                                         PageType.Blueprint, _
                                                         PageType.Price}
            For index As Integer = 0 To pageTypes.Count - 1
                sheets.Rows(index + 1).Tag = pageTypes(index)
            Next
        End Sub

        ''' <summary>
        ''' A cell counts only when it is enabled and edited by a checkbox, so the header recount
        ''' and the bulk setters skip disabled cells and non-checkbox cells.
        ''' </summary>
        Private Function IsCheckableCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Boolean
            Return sheets(columnIndex, rowIndex).Enabled AndAlso _
                   (TypeOf sheets(columnIndex, rowIndex).Editor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
        End Function

        ''' <summary>
        ''' Adds one entry for each checked inner cell, column by column. The document type comes
        ''' from the column tag and the page type from the row tag. Unlike the bulk setters, it does
        ''' not test Enabled, so a checked but disabled cell is still included.
        ''' </summary>
        Public Function GetPattern() As IEnumerable(Of Entity.OutputPatternEntity)
            Dim pattern As New Entity.OutputPatternCollection()
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                For rowIndex As Integer = 1 To sheets.MaxRows - 1
                    If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                        Dim docType As DocumentType = CType(sheets.Columns(columnIndex).Tag, DocumentType)
                        Dim pageType As PageType = CType(sheets.Rows(rowIndex).Tag, PageType)
                        pattern.Add(docType, pageType)
                    End If
                Next
            Next

            Return pattern
        End Function

        ''' <summary>
        ''' Works like GetPattern but is limited to the given row. The result holds at most one
        ''' entry per document column, and every entry has that row's page type.
        ''' </summary>
        Public Function GetPreviewPattern(ByVal rowIndex As Integer) As IEnumerable(Of Entity.OutputPatternEntity)
            Dim pattern As New Entity.OutputPatternCollection
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                    Dim docType As DocumentType = CType(sheets.Columns(columnIndex).Tag, DocumentType)
                    Dim pageType As PageType = CType(sheets.Rows(rowIndex).Tag, PageType)
                    pattern.Add(docType, pageType)
                End If
            Next

            Return pattern
        End Function

        ''' <summary>
        ''' Stops at the first checked inner cell, so True means GetPattern would return at least
        ''' one entry.
        ''' </summary>
        Public Function IsOutputtable() As Boolean
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                For rowIndex As Integer = 1 To sheets.MaxRows - 1
                    If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                        Return True
                    End If
                Next
            Next

            Return False
        End Function

        Public Function IsDxfSelected() As Boolean
            ' Builds the full pattern and then scans it, so it costs as much as GetPattern.
            For Each pattern As Entity.OutputPatternEntity In GetPattern()
                If pattern.Document = DocumentType.Dxf Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' A row's last two columns are enabled only when at least one document cell in that row is
        ''' checked. ChangeCheckState and ChangeAllCheckState do not call this, so it runs
        ''' separately after checks change.
        ''' </summary>
        Public Sub ChangePreviewEnabled()
            For rowIndex As Integer = 1 To sheets.MaxRows - 1
                Dim enabled As Boolean = False
                For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                    If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                        enabled = True
                        Exit For
                    End If
                Next

                sheets(sheets.MaxColumns - 2, rowIndex).Enabled = enabled
                sheets(sheets.MaxColumns - 1, rowIndex).Enabled = enabled
            Next
        End Sub

        ''' <summary>
        ''' Column 0 is tested first, so the corner cell (0,0) is handled as row 0. A click on an
        ''' inner cell skips both branches and only leads to the header recount.
        ''' </summary>
        Public Sub ChangeCheckState(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
            If columnIndex = AllCheckColumn Then
                ChangeCheckStateInRow(rowIndex)
            ElseIf rowIndex = AllCheckRow Then
                ChangeCheckStateInColumn(columnIndex)
            End If

            ' Recounting every header after each change keeps the headers of both axes in step
            ' with the inner cells, including lines crossed by a bulk change.
            ChangeCheckStateTop()
        End Sub

        Private Sub ChangeCheckStateInColumn(ByVal columnIndex As Integer)
            ' The header value, already changed by the click, is copied down the column to each
            ' checkable cell.
            Dim allValue As Boolean = Me.sheets.GetValue(Of Boolean)(columnIndex, AllCheckRow)
            For rowIndex As Integer = 1 To sheets.MaxRows - 1
                If IsCheckableCell(columnIndex, rowIndex) Then
                    sheets.SetValue(columnIndex, rowIndex, allValue)
                End If
            Next
        End Sub

        Private Sub ChangeCheckStateInRow(ByVal rowIndex As Integer)
            Dim allValue As Boolean = Me.sheets.GetValue(Of Boolean)(AllCheckColumn, rowIndex)
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                If IsCheckableCell(columnIndex, rowIndex) Then
                    sheets.SetValue(columnIndex, rowIndex, allValue)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Both passes read only inner cells, so their order does not affect the result.
        ''' </summary>
        Private Sub ChangeCheckStateTop()
            ChangeCheckStateTopColumn()
            ChangeCheckStateTopRow()
        End Sub

        Private Sub ChangeCheckStateTopColumn()
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                Dim validCellCount As Integer = 0
                Dim checkedCount As Integer = 0
                For rowIndex As Integer = 1 To sheets.MaxRows - 1
                    If IsCheckableCell(columnIndex, rowIndex) Then
                        validCellCount += 1

                        If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                            checkedCount += 1
                        End If
                    End If
                Next

                ' Example: a column with three checkable cells, two of them checked, gives 2, the
                ' mixed state.
                Dim candidateValue As Integer = GetSuitableCheckState(validCellCount, checkedCount)
                ' ThreeState is switched before the value is written, so a value of 2 lands on a
                ' three-state editor and the other values on a two-state one.
                SetInputMode(columnIndex, AllCheckRow, candidateValue)
                sheets.SetValue(columnIndex, AllCheckRow, candidateValue)
            Next
        End Sub

        Private Sub ChangeCheckStateTopRow()
            For rowIndex As Integer = 1 To sheets.MaxRows - 1
                Dim validCellCount As Integer = 0
                Dim checkedCount As Integer = 0
                For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                    If IsCheckableCell(columnIndex, rowIndex) Then
                        validCellCount += 1

                        If Me.sheets.GetValue(Of Boolean)(columnIndex, rowIndex) Then
                            checkedCount += 1
                        End If
                    End If
                Next

                Dim candidateValue As Integer = GetSuitableCheckState(validCellCount, checkedCount)
                SetInputMode(AllCheckColumn, rowIndex, candidateValue)
                sheets.SetValue(AllCheckColumn, rowIndex, candidateValue)
            Next
        End Sub

        Private Function GetSuitableCheckState(ByVal validCellCount As Integer, ByVal checkedCount As Integer) As Integer
            ' A line with no checkable cells has 0 = 0, so it reports 1, fully checked.
            If validCellCount = checkedCount Then
                ' すべてのセルがチェック済みならOK
                Return 1
            ElseIf checkedCount > 0 Then
                ' チェック済みのセルがあるならThreeState
                Return 2
            Else
                ' 1つもチェックされていないならNG
                Return 0
            End If
        End Function

        ''' <summary>
        ''' 指定した行または列の入力モードをメソッド内で判断し設定します｡
        ''' </summary>
        ''' <param name="columnIndex">列インデックス</param>
        ''' <param name="rowIndex">行インデックス</param>
        ''' <param name="candidateValue">候補の値</param>
        Private Sub SetInputMode(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal candidateValue As Integer)
            ' The cast requires the header cell to use a CheckBoxEditor; any other editor makes
            ' CType throw an InvalidCastException.
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = _
                CType(Me.sheets(columnIndex, rowIndex).Editor, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            editor.ThreeState = (candidateValue = 2)
            Me.sheets(columnIndex, rowIndex).Editor = editor
        End Sub

        ''' <summary>
        ''' Sets every checkable inner cell to the given value and then recounts the headers. The
        ''' enabled state of the last two columns is not updated here.
        ''' </summary>
        Public Sub ChangeAllCheckState(ByVal checked As Boolean)
            For columnIndex As Integer = 1 To sheets.MaxColumns - 3
                For rowIndex As Integer = 1 To sheets.MaxRows - 1
                    If IsCheckableCell(columnIndex, rowIndex) Then
                        sheets.SetValue(columnIndex, rowIndex, checked)
                    End If
                Next
            Next

            ChangeCheckStateTop()
        End Sub

    End Class
End Namespace
