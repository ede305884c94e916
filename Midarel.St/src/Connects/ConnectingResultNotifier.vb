' Converts a ConnectingResult into either nothing or a thrown ApplicationException carrying a
' message from the MessageManager, so callers learn of a failed connect or restore by catching the
' exception rather than by a return value. Nothing is displayed here; the settings are read only
' to decide whether the capacity message gets a margin line.
Imports Midarel.St.Connects

Namespace Connects
    ''' <summary>
    ''' 接続の切替や復帰で失敗が起こったときのアラートを通知する機能。
    ''' </summary>
    Public Class ConnectingResultNotifier

        Private _settings As Midarel.Entity.Settings
        Private _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

        ''' <summary>
        ''' インスタンスを作ります。
        ''' </summary>
        ''' <param name="settings">設定情報</param>
        ''' <param name="messageManager">メッセージマネージャ</param>
        ''' <remarks></remarks>
        Sub New(ByVal settings As Midarel.Entity.Settings, ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
            _settings = settings
            _messageManager = messageManager
        End Sub

        ''' <summary>
        ''' 結果を見て処理します。失敗の場合、失敗したことを呼び出し元へ通知するため例外を投げます。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Notify(ByVal result As ConnectingResult)
            ' OK returns normally; each known failure throws with its message, and any other value
            ' throws an ApplicationException with no message text.
            Select Case result
                Case ConnectingResult.ExceedCapacity
                    Me.NotifyExceedCapacityError()
                Case ConnectingResult.TooMany
                    Me.NotifyTooManyError()
                Case ConnectingResult.OneByOne
                    Me.NotifyOneByOneError()
                Case ConnectingResult.OK
                Case Else
                    Throw New ApplicationException()
            End Select
        End Sub


        Private Sub NotifyExceedCapacityError()
            Dim msg As String = _messageManager.GetMessage(Define.MessageID.Capacity_NotEnough)
            ' When the margin check option is on, a second line formatted with the configured
            ' margin is appended to the shortage message.
            If _settings.OptionSetting.Specify.ConnectingMarginCheck Then
                msg = msg & ControlChars.NewLine & _messageManager.GetMessage(Define.MessageID.Connecting_Capacity_Over, _settings.OptionSetting.Specify.ConnectingMargin)
            End If
            Throw New ApplicationException(msg)
        End Sub

        Private Sub NotifyTooManyError()
            Throw New ApplicationException(_messageManager.GetMessage(Define.MessageID.SelectedMulti_Count))
        End Sub

        Private Sub NotifyOneByOneError()
            Throw New ApplicationException(_messageManager.GetMessage(Define.MessageID.Cannot21JoinOneByOne))
        End Sub
    End Class
End Namespace
