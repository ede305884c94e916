Imports VALRIVIA.Framework.Serialization
Imports Midarel.Spc.Entity

Namespace Manager
    ''' <summary>
    ''' Reads and writes the SPC project file (app setting "SPC_Project").
    ''' </summary>
    Public Class ProjectManager

        ''' <summary>
        ''' A missing file gives an empty project. Weekly hours stored in the old single list are
        ''' moved to the cooling list.
        ''' </summary>
        Public Function Read(ByVal path As String) As ProjectEntity
            Dim s As New XmlFileSerializer(Of ProjectEntity)
            Dim project As ProjectEntity = s.Deserialize(path)
            If project Is Nothing Then Return New ProjectEntity
            project.Patterns.ConversionOperation()
            Return project
        End Function

        Public Sub Write(ByVal path As String, ByVal project As ProjectEntity)
            Dim s As New XmlFileSerializer(Of ProjectEntity)
            s.Serialize(path, project)
        End Sub

    End Class
End Namespace
