Imports System.Configuration
Imports System.IO
Imports System.Reflection

Namespace Util

    ''' <summary>
    ''' アプリケーションの場所、設定、アセンブリ情報を取得します。
    ''' </summary>
    Public NotInheritable Class AppUtils

        ''' <summary>
        ''' A private constructor keeps the class from being created; it has only shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' アプリケーションのフォルダ (末尾の区切り文字なし) を返します。
        ''' </summary>
        Public Shared Function GetAppPath() As String
            ' Both separator kinds are trimmed, so "/opt/app/" becomes "/opt/app" and callers can
            ' add their own separator.
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        End Function

        ''' <summary>
        ''' アプリケーション構成ファイル (App.config) の appSettings の値を返します。キーが無ければ Nothing です。
        ''' </summary>
        Public Shared Function GetAppSetting(ByVal key As String) As String
            ' The AppSettings indexer returns Nothing for a key that is absent, and it does not
            ' throw.
            Return ConfigurationManager.AppSettings(key)
        End Function

        Public Shared Function GetEntryAssembly() As Assembly
            ' This is Nothing when the process was not started from a managed executable, and the
            ' attribute getters below pass this value on.
            Return Assembly.GetEntryAssembly()
        End Function

        Public Shared Function GetAssemblyTitleAttribute() As AssemblyTitleAttribute
            Return GetEntryAssemblyAttribute(Of AssemblyTitleAttribute)()
        End Function

        Public Shared Function GetAssemblyCopyrightAttribute() As AssemblyCopyrightAttribute
            Return GetEntryAssemblyAttribute(Of AssemblyCopyrightAttribute)()
        End Function

        Private Shared Function GetEntryAssemblyAttribute(Of TAttribute As System.Attribute)() As TAttribute
            Return DirectCast(System.Attribute.GetCustomAttribute(GetEntryAssembly(), GetType(TAttribute)), TAttribute)
        End Function

    End Class

End Namespace
