Imports VALRIVIA.Framework.Util

Namespace Util
    ''' <summary>
    ''' 表示言語 (Preference.Language) に合ったファイルのパスを返します。
    ''' The app setting names the file with {0} in place of the language; a relative path is taken
    ''' from the application folder. A language whose file is not shipped falls back to the English
    ''' one; Nothing comes back when the key or both files are missing.
    ''' </summary>
    Public NotInheritable Class LocalizeUtil

        Private Sub New()
        End Sub

        Public Shared Function GetLocalizedPath(ByVal key As String) As String
            Dim setting As String = AppUtils.GetAppSetting(key)
            If String.IsNullOrEmpty(setting) Then Return Nothing
            For Each language As String In {Preference.Language, "en"}
                Dim path As String = System.IO.Path.Combine(AppUtils.GetAppPath(), String.Format(setting, language))
                If System.IO.File.Exists(path) Then Return path
            Next
            Return Nothing
        End Function
    End Class
End Namespace
