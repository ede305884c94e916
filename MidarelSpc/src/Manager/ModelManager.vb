Imports VALRIVIA.Framework.Serialization
Imports Midarel.Spc.Entity

Namespace Manager
    ''' <summary>
    ''' Reads the rated values of the models (app settings "SPC_Model" and "SPC_Other").
    ''' </summary>
    Public Class ModelManager

        ''' <summary>
        ''' A missing file gives an empty collection.
        ''' </summary>
        Public Function Read(ByVal path As String) As ModelCollection
            Dim s As New XmlFileSerializer(Of ModelCollection)
            Dim models As ModelCollection = s.Deserialize(path)
            If models Is Nothing Then Return New ModelCollection
            Return models
        End Function

    End Class
End Namespace
