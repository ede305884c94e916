Imports VALRIVIA.Framework.Collections

''' <summary>
''' 継手モデルのコレクションです。
''' </summary>
Public Class JointModelCollection
    Inherits GenericCollection(Of JointModel)

    ''' <summary>各要素を複製した新しいコレクションを返します (並べ替えても元の一覧は変わりません)。</summary>
    Public Shadows Function Clone() As JointModelCollection
        ' DirectCast throws InvalidCastException unless the object returned by the base Clone is
        ' itself a JointModelCollection, so no conversion happens here.
        Return DirectCast(MyBase.Clone(), JointModelCollection)
    End Function

End Class
