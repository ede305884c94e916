Imports VALRIVIA.Framework.Collections

''' <summary>
''' 一覧表の列の表示設定のコレクションです。
''' </summary>
Public Class ColumnVisibilityCollection
    Inherits GenericCollection(Of ColumnVisibilityEntity)

    ''' <summary>列番号の設定を返します。なければ Nothing。</summary>
    Public Function GetEntity(ByVal index As Integer) As ColumnVisibilityEntity
        Return Me.Find(Function(entity) entity.Index = index)
    End Function

    ''' <summary>列番号の設定を追加します。</summary>
    Public Overloads Sub Add(ByVal index As Integer, ByVal visible As Boolean)
        Me.Add(New ColumnVisibilityEntity With {.Index = index, .Visible = visible})
    End Sub

    Public Shadows Function Clone() As ColumnVisibilityCollection
        Return DirectCast(MyBase.Clone(), ColumnVisibilityCollection)
    End Function

End Class
