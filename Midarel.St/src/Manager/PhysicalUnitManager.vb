' Reads and writes physical unit data as XML, either at the path from the "PhysicalUnit" setting
' or at a given path. Data is sorted after each load, and nothing is cached between calls.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO

Namespace Manager
    Public Class PhysicalUnitManager
        Private _entity As Entity.PhysicalUnitEntity
        Public Function Read() As Entity.PhysicalUnitEntity
            Dim path As String = GetDefaultPath()
            Return Read(path)
        End Function

        Public Function Read(path As String) As Entity.PhysicalUnitEntity
            Dim s As New XmlFileSerializer(Of Entity.PhysicalUnitEntity)
            Dim entity As Entity.PhysicalUnitEntity = s.Deserialize(path)
            ' A Nothing result skips sorting and is returned as it is.
            If entity IsNot Nothing Then
                entity.Sort()
            End If
            Return entity
        End Function

        Public Sub Write(data As Entity.PhysicalUnitEntity)
            Write(GetDefaultPath, data)
        End Sub

        Public Sub Write(path As String, data As Entity.PhysicalUnitEntity)
            Dim s As New XmlFileSerializer(Of Entity.PhysicalUnitEntity)
            ' The entity is serialized as given, without sorting.
            s.Serialize(path, data)
        End Sub

        Public Function GetDefaultPath() As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("PhysicalUnit"))
        End Function
    End Class
End Namespace
