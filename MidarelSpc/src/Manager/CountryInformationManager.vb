Imports VALRIVIA.Framework.Serialization
Imports Midarel.Spc.Entity

Namespace Manager
    ''' <summary>
    ''' Reads and writes the outdoor temperature files: "SPC_Country" holds every city with its
    ''' hourly records, "SPC_CountryName" the same countries and cities without records.
    ''' </summary>
    Public Class CountryInformationManager

        ''' <summary>
        ''' A missing file gives an empty collection, so the first import creates the file.
        ''' </summary>
        Public Function Read(ByVal path As String) As CountryInformationCollection
            Dim s As New XmlFileSerializer(Of CountryCompatibleEntity)
            Dim entity As CountryCompatibleEntity = s.Deserialize(path)
            If entity Is Nothing Then Return New CountryInformationCollection
            Return entity.Countries
        End Function

        Public Sub Write(ByVal path As String, ByVal countries As CountryInformationCollection)
            Dim s As New XmlFileSerializer(Of CountryCompatibleEntity)
            s.Serialize(path, New CountryCompatibleEntity(countries))
        End Sub

    End Class
End Namespace
