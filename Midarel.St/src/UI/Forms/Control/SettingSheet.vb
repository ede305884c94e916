Imports System.ComponentModel
Imports System.Drawing.Printing
Imports GrapeCity.Win.ElTabelle
Imports Grid = GrapeCity.Win.ElTabelle

Namespace UI.Forms.Control

    ''' <summary>
    ''' The setting sheet used by every list and detail editor: typed cell access, row selection
    ''' helpers, hyperlinks, printing and stored column widths.
    ''' </summary>
    Public Class SettingSheet
        Inherits VALRIVIA.Framework.UI.Forms.Control.BasicSheet
        Implements IColumnWidthStorable

        ''' <summary>シートの用途</summary>
        Public Enum SheetTypes
            None
            CanOperationRow
            Connect
            Connected
            ConnectedIndoorUnitList
            IndoorConnect
            IndoorSelect
            IndoorUnitConnection
            IndoorUnitSheet
            OutdoorList
            OutdoorUnitConnection
            OutdoorUnitList
            RelaySheet
            Selectable
        End Enum

        Private ReadOnly _document As New PrintDocument()

        Public Sub New()
            MyBase.New()
            AddHandler _document.PrintPage, AddressOf PrintSheetPage
        End Sub

        <DefaultValue(GetType(SheetTypes), "None")> _
        Public Property SheetType As SheetTypes = SheetTypes.None

        <Browsable(False)> _
        Public Property MessageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()

        '列幅を保存するか
        <DefaultValue(False)> _
        Public Property IsStore As Boolean Implements IColumnWidthStorable.IsStore

        ''' <summary>シートを印刷するドキュメント</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Document As PrintDocument
            Get
                Return _document
            End Get
        End Property

#Region "値"

        ''' <summary>
        ''' Takes column first and row second, the same order as Grid.Position, so callers pass
        ''' (column, row) and never (row, column).
        ''' </summary>
        Public Overloads Function GetValue(Of T)(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As T
            Return GetValue(Of T)(New Grid.Position(columnIndex, rowIndex))
        End Function

        ''' <summary>
        ''' The cell value converted to T. An empty cell gives Nothing for String and the default
        ''' for value types; enums take their number.
        ''' </summary>
        Public Overloads Function GetValue(Of T)(ByVal position As Grid.Position) As T
            ' Read the raw cell value through the base sheet; a value already of type T is
            ' returned unchanged, so a String cell read as String keeps even blank text.
            Dim value As Object = MyBase.GetValue(position)
            If TypeOf value Is T Then Return DirectCast(value, T)
            Dim target As Type = GetType(T)
            ' A null, DBNull or whitespace-only cell read as a non-String type gives Nothing,
            ' which becomes the default of T: for example " " read as Integer gives 0.
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse _
                (TypeOf value Is String AndAlso target IsNot GetType(String) AndAlso CStr(value).Trim().Length = 0) Then
                Return Nothing
            End If
            If target.IsEnum Then
                ' Enum.Parse accepts a member name or numeric text and throws on text matching
                ' neither.
                If TypeOf value Is String Then Return DirectCast([Enum].Parse(target, CStr(value)), T)
                ' Non-string values go through Int64 first, so a cell holding 2.0 read as an enum
                ' gives the member numbered 2.
                Return DirectCast([Enum].ToObject(target, Convert.ToInt64(value)), T)
            End If
            ' Everything else uses Visual Basic's own conversion rules, so text that is not a
            ' number, read as a numeric T, throws instead of returning a default.
            Return DirectCast(Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(value, target), T)
        End Function

        Public Overloads Sub SetValue(Of T)(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As T)
            SetValue(New Grid.Position(columnIndex, rowIndex), value)
        End Sub

        Public Overloads Sub SetValue(Of T)(ByVal position As Grid.Position, ByVal value As T)
            ' The value is boxed to Object before it is stored, so any T can be written through
            ' one overload.
            MyBase.SetValue(position, CObj(value))
        End Sub

        ''' <summary>値が未入力または0であるか</summary>
        Public Function IsZero(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Boolean
            Dim value As Object = GetValue(columnIndex, rowIndex)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return True
            Dim number As Double
            ' The value is first turned into invariant-culture text and then parsed, so "0", " 0 "
            ' and "0.00" all count as zero.
            If Double.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, number) Then
                Return number = 0
            End If
            ' Text that does not parse as a number counts as zero only when it is blank; for
            ' example "abc" gives False.
            Return Convert.ToString(value).Trim().Length = 0
        End Function

        ''' <summary>手動入力を確定する</summary>
        Public Sub ManualInput()
            ' Sending KillFocus ends the current edit, so text still being typed is committed to
            ' the cell before it is read.
            KeyAction(GrapeCity.Win.ElTabelle.KeyAction.KillFocus)
        End Sub

        ''' <summary>指定列の値がidと一致する最初の行。無ければ-1。</summary>
        Public Function GetIDRow(ByVal columnIndex As Integer, ByVal id As Object) As Integer
            ' Both the id and each cell are compared as invariant-culture text, so the id 5
            ' matches a cell holding 5 or "5". The scan runs from the top, so with duplicates the
            ' first row wins.
            Dim key As String = Convert.ToString(id, Globalization.CultureInfo.InvariantCulture)
            For row As Integer = 0 To MaxRows - 1
                If String.Equals(Convert.ToString(GetValue(columnIndex, row), Globalization.CultureInfo.InvariantCulture), key) Then
                    Return row
                End If
            Next
            Return -1
        End Function

        ''' <summary>アクティブ行の指定列にあるID。アクティブ行が無ければ-1。</summary>
        Public Function GetActiveRowID(ByVal columnIndex As Integer) As Integer
            Dim row As Integer = ActivePosition.Row
            ' An out-of-range row or column, or a blank cell, gives -1. Non-numeric text that gets
            ' past this check throws in Convert.ToInt32.
            If row < 0 OrElse row >= MaxRows OrElse columnIndex >= MaxColumns Then Return -1
            Dim value As Object = GetValue(columnIndex, row)
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse Convert.ToString(value).Trim().Length = 0 Then Return -1
            Return Convert.ToInt32(value)
        End Function

        ''' <summary>セルにリンクを設定する。クリックでリンク先を開く。</summary>
        Public Sub SetHyperLink(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal text As String, ByVal link As String)
            ' The link editor is set before the value, so the text shows as a link label. The
            ' target is kept in Tag, where OnCellNotify reads it.
            Me(columnIndex, rowIndex).Editor = New Grid.Editors.LinkLabelEditor()
            SetValue(columnIndex, rowIndex, text)
            Me(columnIndex, rowIndex).Tag = link
        End Sub

        Protected Overrides Sub OnCellNotify(ByVal e As CellNotifyEventArgs)
            ' Only link clicks with a non-empty Tag start a process, but the base handler runs for
            ' every notification.
            If e.Name = CellNotifyEvents.LinkClick Then
                Dim link As String = TryCast(Me(e.Position.Column, e.Position.Row).Tag, String)
                If Not String.IsNullOrEmpty(link) Then
                    Process.Start(link)
                End If
            End If
            MyBase.OnCellNotify(e)
        End Sub

#End Region

#Region "行"

        Public Sub DeleteAllRow()
            ' Setting the row count to zero removes every row at once.
            MaxRows = 0
        End Sub

        ''' <summary>startRowからendRowまでの行を削除する</summary>
        Public Sub DeleteRow(ByVal startRow As Integer, ByVal endRow As Integer)
            ' The count is inclusive: rows 3 to 5 remove 3 rows.
            RemoveRow(startRow, endRow - startRow + 1, False)
        End Sub

        ''' <summary>選択範囲の先頭行。選択が無ければ-1。</summary>
        Public Function GetSelectedTopRow() As Integer
            Dim blocks As Grid.Range() = GetSelectedRows()
            If blocks.Length = 0 Then Return -1
            ' With several selected blocks, the topmost row of any block is used;
            ' GetSelectedBottomRow below takes the lowest row the same way.
            Return blocks.Min(Function(block) block.TopRow)
        End Function

        ''' <summary>選択範囲の最終行。選択が無ければ-1。</summary>
        Public Function GetSelectedBottomRow() As Integer
            Dim blocks As Grid.Range() = GetSelectedRows()
            If blocks.Length = 0 Then Return -1
            Return blocks.Max(Function(block) block.BottomRow)
        End Function

        ''' <summary>選択が先頭行を含む(または選択が無い)</summary>
        Public Function IsSelectedTopRow() As Boolean
            ' The result is True for -1 (no selection) as well as for 0.
            Return GetSelectedTopRow() <= 0
        End Function

        ''' <summary>選択が最終行を含む(または選択が無い)</summary>
        Public Function IsSelectedBottomRow() As Boolean
            Dim bottom As Integer = GetSelectedBottomRow()
            ' With 10 rows, a selection ending on row 9 gives True.
            Return bottom < 0 OrElse bottom >= MaxRows - 1
        End Function

        ''' <summary>startRowからendRowまでの行全体を選択し、startRowをアクティブにする</summary>
        Public Sub SetSelectedRange(ByVal startRow As Integer, ByVal endRow As Integer)
            ' Math.Max keeps the right column at 0 on a sheet with no columns. The range is
            ' row-style, so whole rows are selected.
            UIReSelection(New Grid.Range(0, startRow, Math.Max(0, MaxColumns - 1), endRow, RangeStyle.Row))
        End Sub

        Public Function GetSelectedRowIndexes() As Integer()
            ' The sorted set removes rows shared by overlapping blocks and returns them in
            ' ascending order.
            Dim rows As New SortedSet(Of Integer)
            For Each block As Grid.Range In GetSelectedRows()
                ' A block's bottom row can go past the last row, so it is clamped to MaxRows - 1.
                For row As Integer = block.TopRow To Math.Min(block.BottomRow, MaxRows - 1)
                    rows.Add(row)
                Next
            Next
            Return rows.ToArray()
        End Function

        ''' <summary>
        ''' Selects the rows again; the grid holds one block, so the first run of consecutive
        ''' indexes is selected.
        ''' </summary>
        Public Sub SetSelectedRowIndexes(ByVal indexes As Integer())
            If indexes Is Nothing Then Return
            ' For example, {7, 3, 4, 4, -1} becomes {3, 4, 7}. The loop stops at 4, so rows 3 to 4
            ' are selected and 7 is dropped.
            Dim rows As Integer() = indexes.Where(Function(row) row >= 0 AndAlso row < MaxRows).Distinct().OrderBy(Function(row) row).ToArray()
            If rows.Length = 0 Then Return
            Dim last As Integer = 0
            While last + 1 < rows.Length AndAlso rows(last + 1) = rows(last) + 1
                last += 1
            End While
            SetSelectedRange(rows(0), rows(last))
        End Sub

#End Region

#Region "印刷"

        Private Sub PrintSheetPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' The whole sheet is drawn from the margin corner onto one page, and HasMorePages is
            ' always False, so every print through Document is a single page.
            Print(e.Graphics, e.MarginBounds.Location, SheetRegion.All, New Grid.Range(0, 0, MaxColumns, MaxRows))
            e.HasMorePages = False
        End Sub

#End Region

#Region "列幅"

        Public Sub LoadColumnWidth() Implements IColumnWidthStorable.LoadColumnWidth
            ' When IsStore is off, nothing is read, and the designer widths stay.
            If Not IsStore Then Return
            Dim window As String = GetWindowName()
            ' The stored widths are read again on every call, keyed by form name, sheet Name and
            ' column index.
            Dim data As ColumnWidthCollection = New ColumnWidthManager().Read()
            For column As Integer = 0 To MaxColumns - 1
                Dim entity As ColumnWidthEntity = data.GetEntity(window, Name, column)
                ' Columns with no stored entry keep their current width.
                If entity IsNot Nothing Then Columns(column).Width = entity.Size
            Next
        End Sub

        Public Sub SaveColumnWidth() Implements IColumnWidthStorable.SaveColumnWidth
            If Not IsStore Then Return
            Dim window As String = GetWindowName()
            Dim manager As New ColumnWidthManager()
            Dim data As ColumnWidthCollection = manager.Read()
            For column As Integer = 0 To MaxColumns - 1
                Dim entity As ColumnWidthEntity = data.GetEntity(window, Name, column)
                If entity Is Nothing Then
                    ' A missing entry is added and the collection is re-sorted straight away,
                    ' before the next lookup.
                    entity = New ColumnWidthEntity() With {.Window = window, .Control = Name, .Index = column}
                    data.Add(entity)
                    data.Sort()
                End If
                entity.Size = Columns(column).Width
            Next
            ' The whole collection is written once, after every column has been updated.
            manager.Write(data)
        End Sub

        Private Function GetWindowName() As String
            Dim form As Form = FindForm()
            ' A sheet not yet placed on a form gets an empty window name, so its widths are stored
            ' under that empty name.
            Return If(form Is Nothing, String.Empty, form.Name)
        End Function

#End Region

    End Class

End Namespace
