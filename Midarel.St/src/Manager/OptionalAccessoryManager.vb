' Serves optional accessory data from the XML file named by the "Accessory" setting. The data is
' held in a shared field, so every instance sees the same collection. All lookups go through
' GetCollection, which loads the file only when the field is empty. Both the constructor that
' takes a collection and SetAccessories replace the shared data for all instances.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO

Namespace Manager
    Public Class OptionalAccessoryManager
        Private Shared _accessories As Entity.OptionalAccessoryCollection

        Public Sub New()
        End Sub

        ''' <summary>
        ''' This sets the shared field, so creating an instance this way also changes what every
        ''' existing instance returns.
        ''' </summary>
        Public Sub New(accessories As Entity.OptionalAccessoryCollection)
            OptionalAccessoryManager._accessories = accessories
        End Sub

        ''' <summary>
        ''' Always reads the file and leaves the shared cache as it is.
        ''' </summary>
        Public Function Read() As Entity.OptionalAccessoryCollection
            Dim path As String = AppUtils.GetAppSetting("Accessory")
            path = System.IO.Path.Combine(AppUtils.GetAppPath, path)
            Dim s As New XmlFileSerializer(Of Entity.OptionalAccessoryCollection)
            Return s.Deserialize(path)
        End Function

        Public Function GetCollection() As Entity.OptionalAccessoryCollection
            ' Passing Nothing to SetAccessories or to the constructor clears the cache, so the
            ' next lookup reads the file again.
            If OptionalAccessoryManager._accessories Is Nothing Then
                OptionalAccessoryManager._accessories = Me.Read()
            End If
            Return OptionalAccessoryManager._accessories
        End Function

        Public Function GetModelAccessories(modelType As ModelTypes) As IEnumerable(Of Entity.OptionalAccessoryEntity)
            Return GetCollection.GetModelAccessories(modelType)
        End Function

        Public Function GetAccessories(modelType As ModelTypes, capacityName As String) As IEnumerable(Of Entity.OptionalAccessoryEntity)
            Return Me.GetCollection().GetEntities(modelType, capacityName)
        End Function

        Public Function GetAccessories(modelType As ModelTypes, accessoryType As OptionalAccessory, capacityName As String) As IEnumerable(Of Entity.OptionalAccessoryEntity)
            Return Me.GetCollection().GetEntities(modelType, accessoryType, capacityName)
        End Function

        Public Function GetAccessory(modelType As ModelTypes, accessoryName As String) As Entity.OptionalAccessoryEntity
            Return Me.GetCollection.GetEntity(modelType, accessoryName)
        End Function

        Public Shared Sub SetAccessories(accessories As Entity.OptionalAccessoryCollection)
            OptionalAccessoryManager._accessories = accessories
        End Sub
    End Class
End Namespace
