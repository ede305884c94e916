' Reads and writes Settings objects as XML at a path the caller gives. Read throws
' InvalidOperationException when deserialization yields Nothing. Write updates the version through
' UpdateVersion before saving, unless versionUpdate is False.
Imports Midarel.Entity
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Serialization
Imports System.IO

Namespace Manager

Public Class SettingManager

    Public Function Read(ByVal path As String) As Settings
        Dim result As Settings = New XmlFileSerializer(Of Settings)().Deserialize(path)
        If result Is Nothing Then Throw New InvalidOperationException
        Return result
    End Function

    Public Sub Write(ByVal path As String, ByVal settings As Settings, Optional ByVal versionUpdate As Boolean = True)
        If versionUpdate Then
            settings.UpdateVersion()
        End If
        Dim serialize As New XmlFileSerializer(Of Settings)
        serialize.Serialize(path, settings)
    End Sub

End Class

End Namespace
