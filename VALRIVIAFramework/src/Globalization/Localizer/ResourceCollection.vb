Namespace Globalization.Localizer

    ''' <summary>
    ''' 文言リソースの集まりです。同じキーの追加は既存の項目を置き換えます。
    ''' </summary>
    <Serializable()> _
    Public Class ResourceCollection
        Inherits Collections.GenericCollection(Of ResourceEntity)

        ''' <summary>
        ''' キーの一致する項目を返します。無ければ Nothing です。
        ''' </summary>
        Public Function GetResourceEntity(ByVal key As ResourceEntity) As ResourceEntity
            ' Find returns the first entry whose four key parts match, or Nothing when none does.
            ' A Nothing key matches nothing because IsSameKey returns False for it.
            Return Me.Find(Function(entity) entity.IsSameKey(key))
        End Function

        Public Overloads Sub Add(ByVal entity As ResourceEntity)
            ' A matching key is replaced at its existing index, so the first insertion order is
            ' kept. Only this Add checks keys: AddRange, Insert and the copy in CloneableClone add
            ' without the check.
            Dim index As Integer = Me.FindIndex(Function(item) item.IsSameKey(entity))
            If index < 0 Then
                MyBase.Add(entity)
            Else
                Me.Item(index) = entity
            End If
        End Sub

    End Class

End Namespace
