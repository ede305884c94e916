' Holds totals that are looked up by Key plus Category or by model name. Merge folds other totals
' into the collection by adding the quantities of matching entries.
Imports VALRIVIA.Framework.Collections

Namespace Entity


    Public Class TotalCollection
        Inherits GenericCollection(Of TotalEntity)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each incoming total is matched by Key and Category, and a match gains its Quantity, e.g.
        ''' stored 3 plus incoming 2 gives 5. Otherwise the incoming instance itself is added, so
        ''' later merges change that shared object.
        ''' </summary>
        Public Sub Merge(ByVal collection As IEnumerable(Of TotalEntity))
            For Each total In collection
                Dim found As TotalEntity = Nothing

                If Not Me.TryGetEntity(total.Key, total.Category, found) Then
                    Me.Add(total)
                Else
                    found.Quantity += total.Quantity
                End If
            Next
        End Sub

        Public Function GetEntity(ByVal key As String, ByVal category As ProductCategory) As TotalEntity
            ' Linear scan that returns the first match, or Nothing when there is none.
            For Each entity As TotalEntity In Me
                If entity.Category = category AndAlso entity.Key = key Then
                    Return entity
                End If
            Next

            Return Nothing
        End Function

        Public Function GetEntity(ByVal modelName As String) As TotalEntity
            For Each entity As TotalEntity In Me
                If entity.ModelName = modelName Then
                    Return entity
                End If
            Next

            Return Nothing
        End Function

        Public Function TryGetEntity(ByVal key As String, ByVal category As ProductCategory, ByRef entity As TotalEntity) As Boolean
            Dim res = GetEntity(key, category)

            If res Is Nothing Then
                Return False
            Else
                ' On a miss, entity is left as passed in and False is returned.
                entity = res
                Return True
            End If
        End Function

        Public Function TryGetEntity(ByVal modelName As String, ByRef entity As TotalEntity) As Boolean
            Dim res = GetEntity(modelName)

            If res Is Nothing Then
                Return False
            Else
                entity = res
                Return True
            End If
        End Function
    End Class

End Namespace
