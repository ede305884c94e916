' Deserializes a sheet layout collection from the given XML path, reading the file again on every
' call and caching nothing.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
    Public Class ExcelLayoutManager
        Public Function Read(filePath As String) As Entity.SheetLayoutCollection
            Dim s As New XmlFileSerializer(Of Entity.SheetLayoutCollection)
            Return s.Deserialize(filePath)
        End Function
    End Class
End Namespace
