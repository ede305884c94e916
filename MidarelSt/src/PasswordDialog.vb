' Asks for a password and ends with DialogResult OK only when the typed text equals ValidPassword,
' which the caller sets before showing the dialog.
Imports VALRIVIA

''' <summary>
''' パスワードダイアログ。
''' </summary>
''' <remarks>
''' テンプレート権限でのダウンロードの都度パスワード入力を求める。
''' </remarks>
Public Class PasswordDialog
    Inherits BaseWindow

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private _ValidPassword As String
    <System.ComponentModel.Browsable(False)> _
    Public Property ValidPassword() As String
        Get
            Return _ValidPassword
        End Get
        Set(ByVal value As String)
            _ValidPassword = value
        End Set
    End Property

    Private Sub OkActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkActionButton.Click

        Try

            ' Check throws on a mismatch, so OK is set only when it passes. The Finally block
            ' closes the form in every case, and on failure DialogResult keeps its earlier value.
            Me.Check()
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As ApplicationException

            Me.ShowApplicationException(ex)

        Catch ex As Exception

            'その他の例外
            Me.ShowException(ex)

        Finally

            Me.Close()

        End Try

    End Sub


    Private Sub Check()

        ' String.Equals compares ordinally and with case. An empty entry is rejected even when
        ' ValidPassword is also empty, and a Nothing ValidPassword matches no non-empty entry.
        If String.IsNullOrEmpty(Me.PasswordTextBox.Text) OrElse
            (Not String.Equals(Me.PasswordTextBox.Text, Me.ValidPassword)) Then
            'エラーメッセージ表示
            Throw New ApplicationException(MessageManager.GetMessage(2601))
        End If

    End Sub
End Class
