' Holds optional accessory entries, with filters by model type, accessory type and capacity name,
' and a clone that copies each entry. The XmlInclude attribute lets XML serialization recognise
' the entity type. The filter methods build new results and leave this collection unchanged;
' GetEntities returns an array, while GetModelAccessories returns a new collection.
Namespace Entity

    <System.Xml.Serialization.XmlInclude(GetType(OptionalAccessoryEntity))>
    Public Class OptionalAccessoryCollection : Inherits VALRIVIA.Framework.Collections.GenericCollection(Of OptionalAccessoryEntity) : Implements ICloneable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Keeps entries that match both types and whose capacity patterns match capacityName,
        ''' preserving collection order.
        ''' </summary>
        Public Function GetEntities(ByVal modelType As ModelTypes, ByVal accessoryType As OptionalAccessory, ByVal capacityName As String) As IEnumerable(Of OptionalAccessoryEntity)
            Dim entities As New OptionalAccessoryCollection

            For Each entity As OptionalAccessoryEntity In Me
                If Not entity.ModelType = modelType Then
                    Continue For
                End If

                If Not entity.AccessoryType = accessoryType Then
                    Continue For
                End If

                If Not entity.ContainsCapacityName(capacityName) Then
                    Continue For
                End If

                entities.Add(entity)
            Next

            Return entities.ToArray()
        End Function

        ''' <summary>
        ''' current is overwritten on every match, so the last matching entry is returned; the
        ''' result is Nothing when none match.
        ''' </summary>
        Public Function GetEntity(ByVal modelType As ModelTypes, ByVal accessoryName As String) As OptionalAccessoryEntity
            Dim current As OptionalAccessoryEntity = Nothing

            For Each entity As OptionalAccessoryEntity In Me
                If Not entity.ModelType = modelType Then
                    Continue For
                End If

                If Not entity.AccessoryName = accessoryName Then
                    Continue For
                End If

                current = entity
            Next

            Return current
        End Function

        Public Function GetModelAccessories(ByVal modelType As ModelTypes) As IEnumerable(Of OptionalAccessoryEntity)
            Dim entities As New OptionalAccessoryCollection

            For Each entity As OptionalAccessoryEntity In Me
                If Not entity.ModelType = modelType Then
                    Continue For
                End If

                entities.Add(entity)
            Next

            Return entities
        End Function

        Public Function Clone() As OptionalAccessoryCollection
            Return CType(Me.CloneableClone(), OptionalAccessoryCollection)
        End Function

        ''' <summary>
        ''' Each entry is cloned into a new collection, so the copy shares no entry objects with
        ''' this one.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Dim result As New OptionalAccessoryCollection
            For Each entity As OptionalAccessoryEntity In Me
                result.Add(entity.Clone)
            Next

            Return result
        End Function

    End Class
End Namespace
