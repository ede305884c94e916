Imports VALRIVIA.Framework

''' <summary>
''' 一覧表の列 (Index) の表示・非表示です。
''' </summary>
Public Class ColumnVisibilityEntity
    Inherits AbstractEntity

    Public Property Index As Integer
    Public Property Visible As Boolean = True

End Class
