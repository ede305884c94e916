Imports System.IO

Namespace Global.Midarel.Common.Util

    ''' <summary>
    ''' ユーザーデータのフォルダを取得します。
    ''' </summary>
    Public NotInheritable Class AppUtils

        Private Sub New()
        End Sub

        ''' <summary>
        ''' ユーザーごとのデータフォルダ (ローカル アプリケーション データ\会社名\製品名) を取得します。無ければ作成します。
        ''' </summary>
        Public Shared Function GetLocalUsersAppDataPath() As String
            Return GetDataPath(Environment.SpecialFolder.LocalApplicationData)
        End Function

        ''' <summary>
        ''' 全ユーザー共通のデータフォルダ (共通アプリケーション データ\会社名\製品名) を取得します。無ければ作成します。
        ''' </summary>
        Public Shared Function GetAllUsersAppDataPath() As String
            Return GetDataPath(Environment.SpecialFolder.CommonApplicationData)
        End Function

        Private Shared Function GetDataPath(ByVal folder As Environment.SpecialFolder) As String
            Dim path As String = IO.Path.Combine(Environment.GetFolderPath(folder), _
                                                 System.Windows.Forms.Application.CompanyName, _
                                                 System.Windows.Forms.Application.ProductName)
            Directory.CreateDirectory(path)
            Return path
        End Function

    End Class

End Namespace
