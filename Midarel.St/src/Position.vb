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

    ''' <summary>
    ''' The grid's cell address has the same column and row, so the two convert freely.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal value As Position) As GrapeCity.Win.ElTabelle.Position
        Return New GrapeCity.Win.ElTabelle.Position(value.Column, value.Row)
    End Operator

    Public Shared Widening Operator CType(ByVal value As GrapeCity.Win.ElTabelle.Position) As Position
        Return New Position(value.Column, value.Row)
    End Operator

End Structure
