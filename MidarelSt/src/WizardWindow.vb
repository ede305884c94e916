''' <summary>
''' 設計ウィザードの各画面の基底クラスです。
''' 単独の画面としても、DesignMasterWindow のタブ内の画面としても使われます。
''' </summary>
Public Class WizardWindow
    Inherits BaseWindow

    ''' <summary>
    ''' 画面の入力値を設定に反映します。DesignMasterWindow はタブを離れるときに呼び出します。
    ''' </summary>
    Public Overridable Sub SetValues()
    End Sub

    ''' <summary>
    ''' 次の画面へ進めるかを検証します。
    ''' </summary>
    ''' <returns>進めない理由のメッセージ。進める場合は空文字列。</returns>
    Public Overridable Function ValidateWhenMoveForward() As String
        Return String.Empty
    End Function

End Class
