' Collection of models, with lookups by NewName.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity
    <XmlInclude(GetType(ModelEntity))> _
    Public Class ModelCollection
        Inherits GenericCollection(Of ModelEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the models in the order of modelNames. Names with no match are skipped, and a
        ''' repeated name adds the same model again.
        ''' </summary>
        Public Function GetCollection(ByVal modelNames As IEnumerable(Of String)) As ModelCollection
            Dim result As New ModelCollection
            For Each name As String In modelNames
                Dim item As ModelEntity = GetEntity(name)
                If item IsNot Nothing Then
                    result.Add(item)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Linear scan matching NewName; returns the first match or Nothing.
        ''' </summary>
        Public Function GetEntity(ByVal modelName As String) As ModelEntity
            For Each item As ModelEntity In Me
                If item.NewName = modelName Then Return item
            Next
            Return Nothing
        End Function

    End Class
End Namespace
