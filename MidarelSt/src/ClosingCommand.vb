' Handles a window's closing event by offering to save the project first. If the project is
' unsaved, the user gets a Yes/No/Cancel prompt. Yes runs the inherited check, connectability and
' one-by-one steps before registering, and any failure cancels the close. A later prompt may raise
' the version number. The project is saved at most once, at the end, and only when one of these
' paths cleared the local flag.
Imports System.Windows.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Model

Public Class ClosingCommand
    Inherits AbstractSaveCommand

    Public Sub New(window As BaseWindow, messageManager As MessageManager)
        MyBase.New(window, messageManager)
    End Sub
    Public Sub Execute(e As FormClosingEventArgs)
        ' Only owned windows flagged to return to the top window are handled; any other window
        ' closes without a prompt.
        If _window.IsReturnTop AndAlso CType(_window, Form).Owner IsNot Nothing Then
            Dim action As Boolean = True
            If Not _window.IsSaved Then
                Select Case _window.ShowProjectConfirmMessage(3, MessageBoxButtons.YesNoCancel)
                    Case DialogResult.Yes
                        Check()

                        If Not IsConnectable() Then
                            e.Cancel = True
                            Return
                        End If

                        '判断是否有一拖一错误
                        If HasOneByOneError() Then
                            If Not ContinueSave() Then
                                e.Cancel = True
                                Return
                            End If
                            '断开一拖一室内机和室外机的连接
                            DisconnectOneByOneIndoor()
                            '刷新室内外连接
                            RefreshConnectedInfo()
                        End If

                        Register()
                        _window.SetTopWindow()
                        _window.IsChanged = True
                        ' Clearing the flag moves the save to the end of the method, so a version
                        ' bump chosen below goes into the same save.
                        action = False
                    ' No discards the changes: nothing is saved and IsChanged is reset.
                    Case DialogResult.No
                        _window.SetTopWindow()
                        _window.IsChanged = False
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
            Else
                _window.SetTopWindow()
            End If

            ' Runs after either branch, including for an already saved project, unless the close
            ' was cancelled.
            If Not e.Cancel AndAlso _window.IsUpdatable Then
                ' The prompt shows the incremented version, which is the same value stored if the
                ' user answers Yes.
                Dim message As String = String.Format(_messageManager.GetMessage(22), StringUtils.IncrementString(_window.Parameter.Settings.SystemSetting.Version))
                Dim result As DialogResult = _window.ShowProjectConfirmMessage(message, MessageBoxButtons.YesNo)
                If result = DialogResult.Yes Then
                    _window.Parameter.Settings.SystemSetting.Version = StringUtils.IncrementString(_window.Parameter.Settings.SystemSetting.Version)
                    _window.SetTopWindow()
                    action = False
                End If
            End If

            ' Saves once if either the Yes branch or the version bump cleared the flag.
            If Not action Then _window.SaveProject(_window.CurrentHistory, _window.Parameter.Settings)
        End If
    End Sub
End Class
