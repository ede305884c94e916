' Gives subclasses shared helpers for one SettingSheet grid and its settings: batch duplication
' through an overridable Copy, changing a cell's numeric or text editor limits, reading row tags,
' sorting, hiding rows and autofitting. Copy(count) calls the overridable Copy inside one
' BeginUpdate/EndUpdate pair. It then autofits once after the batch. AbstractSheets also orders
' Range objects by their top row. InadequateInputException records bad input as either a message
' ID or message text, together with the sheet and the cell's column and row, so a handler can find
' the cell and build a row label from it.
Imports GrapeCity.Win.ElTabelle
Imports Midarel.Common
Imports Midarel.St.UI.Forms.Control

Namespace Sheets
''' <summary>
''' シートユーティリティの基底クラス。
''' </summary>
Public MustInherit Class AbstractSheets
    Implements IComparer
    Implements IComparer(Of GrapeCity.Win.ElTabelle.Range)

    ''' <summary>
    ''' Set only by the constructor; every helper below reads and writes this grid.
    ''' </summary>
    Private _sheets As SettingSheet
    Private _settings As Midarel.Entity.Settings
    Private _isOperation As Boolean = False

    ''' <summary>
    ''' シートオブジェクトを取得します。
    ''' </summary>
    ''' <returns>シートオブジェクト</returns>
    Public ReadOnly Property Sheets() As SettingSheet
        Get
            Return _sheets
        End Get
    End Property

    ''' <summary>
    ''' 設定データを取得します。
    ''' </summary>
    ''' <returns>設定データ</returns>
    Public ReadOnly Property Settings() As Midarel.Entity.Settings
        Get
            Return Me._settings
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ。
    ''' </summary>
    Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Midarel.Entity.Settings)
        _sheets = sheets
        _settings = settings
    End Sub

    ''' <summary>
    ''' データの複製を行います。
    ''' </summary>
    Public Overridable Sub Copy()
        ' Subclasses that support duplication must override this, because Copy(count) calls it
        ' once per iteration and the base version throws.
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' データを複製します。
    ''' </summary>
    ''' <param name="count">複製するデータ数</param>
    Public Sub Copy(ByVal count As Integer)
        Try
            ' Suspends redrawing for the whole batch, and the Finally block still calls EndUpdate
            ' if a Copy throws, including the base NotSupportedException.
            Me.Sheets.BeginUpdate()
            Dim currentRowCount As Integer = Me.Sheets.MaxRows
            ' A count of zero or less skips the loop, so only Autofit runs; a count of 3 calls
            ' Copy three times.
            For i As Integer = 0 To count - 1
                Me.Copy()
            Next
            ' Autofits once after all copies rather than after each one.
            Me.Autofit()
        Finally
            Me.Sheets.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' データの削除を行います。
    ''' </summary>
    Public Overridable Sub Remove()
        ' Throws unless a subclass overrides it.
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' 指定されたセルの最小値を設定します。
    ''' </summary>
    Public Sub SetMinValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal minValue As Decimal)
        ' Passes False, so only the editor limit changes and the cell's current value is left as
        ' it is.
        Me.SetMinValue(columnIndex, rowIndex, minValue, False)
    End Sub

    ''' <summary>
    ''' 指定されたセルの最小値を設定します。（必要であれば値の丸め込みが行われます。）
    ''' </summary>
    Public Sub SetMinValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal minValue As Decimal, ByVal isSatulate As Boolean)
        Dim position As New Position(columnIndex, rowIndex)
        ' Reads the value before the editor changes, so the saturation step works on what the cell
        ' held.
        Dim value As Decimal = Me.Sheets.GetValue(Of Decimal)(position)
        ' The cast needs the cell's editor to be a NumberEditor; any other editor type makes CType
        ' throw.
        Dim editor As Editors.NumberEditor = CType(Me._sheets.GetCellInfo(position, CellInfo.Editor), Editors.NumberEditor)
        editor.MinValue = minValue
        ' Writes the editor back to the cell so the new limit applies to it.
        Me._sheets.SetCellInfo(New Position(columnIndex, rowIndex), CellInfo.Editor, editor)
        If (isSatulate) Then
            ' Passes the current value and both of the editor's limits to Saturate, then stores
            ' the result in the cell.
            Dim saturateValue As Decimal = Midarel.Common.Util.NumberUtils.Saturate(value, editor.MinValue, editor.MaxValue)
            Me._sheets.SetValue(position, saturateValue)
        End If
    End Sub

    ''' <summary>
    ''' 指定されたセルの最大値を設定します。
    ''' </summary>
    Public Sub SetMaxValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal maxValue As Decimal)
        ' Passes False, so the cell value is not adjusted to the new maximum.
        Me.SetMaxValue(columnIndex, rowIndex, maxValue, False)
    End Sub

    ''' <summary>
    ''' 指定されたセルの最大値を設定します。（必要であれば値の丸め込みが行われます。）
    ''' </summary>
    Public Sub SetMaxValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal maxValue As Decimal, ByVal isSatulate As Boolean)
        Dim position As New Position(columnIndex, rowIndex)
        Dim value As Decimal = Me.Sheets.GetValue(Of Decimal)(position)
        Dim editor As Editors.NumberEditor = CType(Me._sheets.GetCellInfo(position, CellInfo.Editor), Editors.NumberEditor)
        editor.MaxValue = maxValue
        Me._sheets.SetCellInfo(New Position(columnIndex, rowIndex), CellInfo.Editor, editor)
        If (isSatulate) Then
            Dim saturateValue As Decimal = Midarel.Common.Util.NumberUtils.Saturate(value, editor.MinValue, editor.MaxValue)
            Me._sheets.SetValue(position, saturateValue)
        End If
    End Sub

    ''' <summary>
    ''' 指定されたセルの最大長を設定します。
    ''' </summary>
    Public Sub SetMaxLength(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal maxLength As Integer)
        ' The cell must already use a TextEditor, or the cast throws.
        Dim editor As Editors.TextEditor = CType(Me._sheets.GetCellInfo(New Position(columnIndex, rowIndex), CellInfo.Editor), Editors.TextEditor)
        editor.MaxLength = maxLength
        Me._sheets.SetCellInfo(New Position(columnIndex, rowIndex), CellInfo.Editor, editor)
    End Sub

    ''' <summary>
    ''' 設定された行に関連付けられたオブジェクトを取得します。
    ''' </summary>
    Public Function GetRowTag(Of T)(ByVal rowIndex As Integer) As T
        ' The row's Tag must convert to T, or CType throws.
        Return CType(Me._sheets.Rows(rowIndex).Tag, T)
    End Function

    ''' <summary>
    ''' 指定された列の値を基に、シートをソートします。
    ''' </summary>
    ''' <param name="columnIndex">列</param>
    ''' <param name="sortOrder">ソート順</param>
    Protected Sub Sort(ByVal columnIndex As Integer, ByVal sortOrder As GrapeCity.Win.ElTabelle.SortOrder)
        ' Sorts by this single column only.
        Dim item As New SortItem(columnIndex, False, sortOrder)
        Me.Sheets.Sort(New SortItem() {item})
    End Sub

    ''' <summary>
    ''' 行を全て非表示にします。
    ''' </summary>
    Public Sub HiddenAll()
        ' Hides rows 0 through MaxRows - 1; nothing here shows them again.
        For row As Integer = 0 To _sheets.MaxRows - 1
            _sheets.Rows(row).Hidden = True
        Next
    End Sub

    ''' <summary>
    ''' 行および列の幅を再計算します。
    ''' </summary>
    Public Sub Autofit()
        ' Row heights are autofitted only when the sheet has rows, but column widths always are.
        If (Me.Sheets.MaxRows > 0) Then
            Me.Sheets.AutofitRowHeight()
        End If
        Me.Sheets.AutofitColumnWidth()
    End Sub

    ''' <summary>
    ''' 大小比較を行います。
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Both arguments must be Range objects. The result is negative when x starts above y; top
        ' rows 2 and 5 give -3.
        Return CType(x, GrapeCity.Win.ElTabelle.Range).TopRow - CType(y, GrapeCity.Win.ElTabelle.Range).TopRow
    End Function

    ''' <summary>
    ''' 大小比較を行います。
    ''' </summary>
    Public Function Compare(ByVal x As GrapeCity.Win.ElTabelle.Range, ByVal y As GrapeCity.Win.ElTabelle.Range) As Integer Implements System.Collections.Generic.IComparer(Of GrapeCity.Win.ElTabelle.Range).Compare
        Return x.TopRow - y.TopRow
    End Function

End Class

''' <summary>
''' Input error tied to one cell of a sheet. The message ID and the message text come from separate
''' constructors, and the field that is not given keeps its default.
''' </summary>
Public Class InadequateInputException
    Inherits Exception

    ''' <summary>エラーメッセージID</summary>
    ''' <remarks>本来はエラーメッセージ自体を変数に格納すべきだった</remarks>
    Private _messageID As Integer = -1
    Public ReadOnly Property MessageID() As Integer
        Get
            Return _messageID
        End Get
    End Property

    ''' <summary>シート</summary>
    Private _sheets As UI.Forms.Control.SettingSheet
    Public ReadOnly Property Sheets() As UI.Forms.Control.SettingSheet
        Get
            Return _sheets
        End Get
    End Property

    ''' <summary>エラーがあるセル列インデックス</summary>
    Private _column As Integer = -1
    Public ReadOnly Property Column() As Integer
        Get
            Return _column
        End Get
    End Property

    ''' <summary>エラーがあるセル行インデックス</summary>
    Private _row As Integer = -1
    Public ReadOnly Property Row() As Integer
        Get
            Return _row
        End Get
    End Property

    ''' <summary>エラーがある行のヘッダー</summary>
    Public ReadOnly Property Header() As String
        Get
            ' Joins the row header captions of the error row across all header columns, separated
            ' by single spaces. Only a caption equal to the one just added is skipped, so
            ' "A","A","B" gives "A B" and "A","B","A" gives "A B A".
            Dim headerBuilder As New System.Text.StringBuilder()
            Dim previous As String = String.Empty
            For column As Integer = 0 To _sheets.RowHeaders.MaxColumns - 1
                Dim text As String = _sheets.RowHeaders(column, _row).Caption
                If Not (String.Equals(text, previous)) Then
                    If headerBuilder.Length <> 0 Then
                        headerBuilder.Append(" ")
                    End If
                    headerBuilder.Append(text)
                    previous = text
                End If
            Next
            Return headerBuilder.ToString()
        End Get
    End Property

    ''' <summary>
    ''' 配管長と配管相当長の入力エラーであるか確認する
    ''' </summary>
    Public ReadOnly Property IsPipeInputError() As Boolean
        Get
            ' The text-message constructors leave the ID at -1, so exceptions built that way
            ' return False.
            Select Case _messageID
                Case 501, 502, 511, 701
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Sub New(ByVal messageID As Integer, ByVal sheets As UI.Forms.Control.SettingSheet, ByVal column As Integer, ByVal row As Integer)
        Me.New(messageID, sheets, New Position(column, row))
    End Sub

    Public Sub New(ByVal message As String, ByVal sheets As UI.Forms.Control.SettingSheet, ByVal column As Integer, ByVal row As Integer)
        Me.New(message, sheets, New Position(column, row))
    End Sub

    Public Sub New(ByVal messageID As Integer, ByVal sheets As UI.Forms.Control.SettingSheet, ByVal position As Position)
        ' The base message stays empty, so the text must come from MessageID.
        MyBase.New(String.Empty)
        Me._messageID = messageID
        Me._sheets = sheets
        Me._column = position.Column
        Me._row = position.Row
    End Sub

    Public Sub New(ByVal message As String, ByVal sheets As UI.Forms.Control.SettingSheet, ByVal position As Position)
        ' The message ID stays at its default of -1 here.
        MyBase.New(message)
        Me._sheets = sheets
        Me._column = position.Column
        Me._row = position.Row
    End Sub

End Class
End Namespace
