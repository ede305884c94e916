''' <summary>
''' 位置を表す表すクラスです.
''' </summary>
Public Structure Position

    ''' <summary>
    ''' 列番号を取得します.
    ''' </summary>
    Public ReadOnly Column As Integer

    ''' <summary>
    ''' 行番号を取得します.
    ''' </summary>
    Public ReadOnly Row As Integer

    ''' <summary>
    ''' The column comes first, then the row. No range check is made.
    ''' </summary>
    Public Sub New(column As Integer, row As Integer)
        Me.Column = column
        Me.Row = row
    End Sub

End Structure
