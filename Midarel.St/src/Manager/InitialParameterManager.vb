' Builds the initial parameters from the default XML file and, if a language-pack file exists,
' takes only its Project.Language value. Each Read call deserializes both files again.
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Util
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class InitialParameterManager
    Public Function Read() As Parameter
        Dim s As New XmlFileSerializer(Of Parameter)()
        Dim parameter As Parameter = s.Deserialize(GetDefaultPath())
        Dim languagePath As String = GetLanguagePath()
        ' Without the pack file the default language stays, and all other fields of the pack are
        ' ignored.
        If File.Exists(languagePath) Then
            Dim langParam As Parameter = s.Deserialize(languagePath)
            parameter.Project.Language = langParam.Project.Language
        End If
        Return parameter
    End Function

    ''' <summary>
    ''' Readのデフォルトファイルパスを返す
    ''' </summary>
    ''' <returns>Readのデフォルトファイルパス</returns>
    Private Function GetDefaultPath() As String
        Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("InitialParameter"))
    End Function

    Private Function GetLanguagePath() As String
        Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("InitialParameterLanguagePack"))
    End Function

End Class
End Namespace
