' Maps a base file name to the DXF image file to use, by way of an XML collection held in a shared
' field. Read itself never touches that field; only GetUseFileName fills it on first use, and
' later calls from any instance reuse it.
Imports System.IO
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class DxfImageManager

    Private Shared _collection As DxfImageCollection

    Public Function Read() As DxfImageCollection
        Return Read(GetDefaultPath())
    End Function

    Public Function Read(ByVal path As String) As DxfImageCollection
        Dim s As New XmlFileSerializer(Of DxfImageCollection)()
        Return s.Deserialize(path)
    End Function

    ''' <summary>
    ''' Readのデフォルトファイルパスを返す
    ''' </summary>
    ''' <returns>Readのデフォルトファイルパス</returns>
    Private Function GetDefaultPath() As String
        Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("DxfImage"))
    End Function

    Public Function GetUseFileName(ByVal baseFile As String) As String
        If _collection Is Nothing Then
            _collection = Read()
        End If
        Return _collection.GetUseFileName(baseFile)
    End Function

End Class
End Namespace
