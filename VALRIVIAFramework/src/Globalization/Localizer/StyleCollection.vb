Namespace Globalization.Localizer

    ''' <summary>
    ''' 表示スタイルの集まりです。同じキーの追加は既存の項目を置き換えます。
    ''' </summary>
    <Serializable()> _
    Public Class StyleCollection
        Inherits Collections.GenericCollection(Of StyleEntity)

        ''' <summary>
        ''' キーの一致する項目を返します。無ければ Nothing です。
        ''' </summary>
        Public Function GetStyleEntity(ByVal key As StyleEntity) As StyleEntity
            ' Only the Window/Control key is compared and the argument's FontName is ignored, so a
            ' probe built with New(window, control) is enough.
            Return Me.Find(Function(entity) entity.IsSameKey(key))
        End Function

        ''' <summary>
        ''' Replacing at the found index keeps the entry's position, so entries added through this
        ''' method stay one per key.
        ''' </summary>
        Public Overloads Sub Add(ByVal entity As StyleEntity)
            Dim index As Integer = Me.FindIndex(Function(item) item.IsSameKey(entity))
            If index < 0 Then
                MyBase.Add(entity)
            Else
                Me.Item(index) = entity
            End If
        End Sub

    End Class

End Namespace
