' Saves the project on request after an OK/Cancel confirmation, running the same check,
' connectability and one-by-one steps as the closing path.
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.Model

Public Class SaveCommand
    Inherits AbstractSaveCommand

    Public Sub New(window As BaseWindow, messageManager As MessageManager)
        MyBase.New(window, messageManager)
    End Sub

    Public Sub Execute()
        If _messageManager.Show(3, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            Check()

            ' A project that isn't connectable stops the save without a message, and declining
            ' ContinueSave does the same.
            If Not IsConnectable() Then Return

            '判断是否有一拖一错误
            If HasOneByOneError() Then
                If Not ContinueSave() Then Return
                '断开一拖一室内机和室外机的连接
                DisconnectOneByOneIndoor()
                '刷新室内外连接
                RefreshConnectedInfo()
            End If

            Register()
            _window.SaveProject(_window.CurrentHistory, _window.Parameter.Settings)

            ' Unlike the closing path, these flags are set after the save, marking the project
            ' saved and asking for a refresh.
            _window.IsSaved = True
            _window.IsChanged = True
            _window.IsRefresh = True
        End If
    End Sub
End Class
