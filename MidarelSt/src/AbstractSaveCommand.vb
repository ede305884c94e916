' Provides a base for save commands, in which callers plug in optional delegates for a pre-check,
' a connectability test, registration and a refresh of connection info. Each protected wrapper
' skips its delegate when it is unset. The remaining helpers work over the window's outdoor
' settings: they detect one-by-one connection errors, ask the user through message 700 whether to
' continue, and resolve the errors per system selection.
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.Entity
Imports Midarel.St.Entity

Public MustInherit Class AbstractSaveCommand

    Protected ReadOnly _window As BaseWindow
    Protected ReadOnly _messageManager As MessageManager

    ''' <summary>
    ''' 事前チェック
    ''' </summary>
    Public Property CheckAction As System.Windows.Forms.MethodInvoker

    ''' <summary>
    ''' Optional; when unset, IsConnectable falls back to True, so a missing check never blocks
    ''' saving.
    ''' </summary>
    Public Property CanConnectAction As System.Func(Of Boolean)

    ''' <summary>
    ''' 登録
    ''' </summary>
    Public Property RegisterAction As System.Windows.Forms.MethodInvoker

    ''' <summary>
    ''' 接続情報チェック
    ''' </summary>
    Public Property RefreshConnectedInfoAction As System.Windows.Forms.MethodInvoker

    Public Sub New(window As BaseWindow, messageManager As MessageManager)
        _window = window
        _messageManager = messageManager
    End Sub

    Protected Sub Check()
        If Me.CheckAction IsNot Nothing Then
            Me.CheckAction.Invoke()
        End If
    End Sub

    Protected Function IsConnectable() As Boolean
        If Me.CanConnectAction IsNot Nothing Then
            Return Me.CanConnectAction.Invoke()
        Else
            Return True
        End If
    End Function

    Protected Sub Register()
        If Me.RegisterAction IsNot Nothing Then
            Me.RegisterAction.Invoke()
        End If
    End Sub

    Protected Sub RefreshConnectedInfo()
        If Me.RefreshConnectedInfoAction IsNot Nothing Then
            Me.RefreshConnectedInfoAction.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' 外機接続エラーはあるか
    ''' </summary>
    ''' <remarks>True：エラーあり</remarks>
    Protected Function HasOneByOneError() As Boolean

        ' A fresh OutdoorDetails is built per setting from the shared settings and equipment, and
        ' the loop stops at the first error found.
        For Each outdoorSetting As OutdoorSetting In _window.Parameter.Settings.OutdoorSettings
            Dim outdoorDetails As New OutdoorDetails(outdoorSetting, _window.Parameter.Settings, _window.Parameter.Equipment)

            If outdoorDetails.HasConnectedOneByOneError() = True Then
                Return True
            End If
        Next
        ' Also reached when there are no outdoor settings.
        Return False

    End Function

    ''' <returns>処理を続ける場合はTrue 処理を停止する場合はFalse</returns>
    Protected Function ContinueSave() As Boolean
        ' True only for an OK answer; any other dialog result, such as Cancel, stops the save.
        Return _messageManager.Show(700, System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK
    End Function

    Protected Sub DisconnectOneByOneIndoor()

        ' Unlike HasOneByOneError, this keeps going and handles every outdoor setting that reports
        ' an error.
        For Each setting As OutdoorSetting In _window.Parameter.Settings.OutdoorSettings
            Dim outdoorDetails As New OutdoorDetails(setting, _window.Parameter.Settings, _window.Parameter.Equipment)

            If outdoorDetails.HasConnectedOneByOneError() = True Then
                ' SC_SS and SC_SW disconnect the indoor units, while every other selection removes
                ' them through a different OutdoorDetails method.
                Select Case _window.Parameter.Settings.SystemSetting.SystemSelection
                    Case SystemSelection.SC_SS, SystemSelection.SC_SW
                        outdoorDetails.DisconnectIndoor()
                    Case Else
                        outdoorDetails.RemoveConnectedIndoor()
                End Select
            End If
        Next
    End Sub
End Class
