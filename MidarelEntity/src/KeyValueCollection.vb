Imports VALRIVIA.Framework.Collections

''' <summary>
''' キーと値の組のコレクションです。
''' </summary>
Public Class KeyValueCollection
    Inherits GenericCollection(Of KeyValueEntity)

    ''' <summary>
    ''' 指定したキーを持つ最初の要素を取得します。見つからない場合は Nothing です。
    ''' </summary>
    Public Function GetKeyValueEntity(ByVal key As String) As KeyValueEntity
        ' A linear scan that returns the first match, so when keys repeat, later entries are never
        ' returned.
        Return Me.FirstOrDefault(Function(e) e.Key = key)
    End Function

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As KeyValueCollection
        ' Shadows hides the base Clone, so a caller holding this as a GenericCollection gets the
        ' base method instead.
        Return DirectCast(Me.CloneableClone(), KeyValueCollection)
    End Function

End Class
