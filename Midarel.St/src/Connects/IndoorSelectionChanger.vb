' Switches one outdoor unit's indoor selection mode, asking for confirmation through the optional
' ConfirmDisconnect callback before disconnecting. Once the request passes these checks, the
' settings are snapshotted, the new mode is applied, and connections are removed through
' SettingDisconnector. For auto-fixed modes, capacity is then switched back to automatic. The
' snapshot is restored only when an exception escapes, so a completed change stays in the shared
' settings.
Imports Midarel.St.Calculater
Imports Midarel.St.Extensions

Namespace Connects
    ''' <summary>
    ''' 室内選択切替のロジックを持つサービス。
    ''' </summary>
    Public Class IndoorSelectionChanger

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity

        Private ReadOnly _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
            _settings = settings
            _equipment = equipment
            _messageManager = messageManager
        End Sub

        ''' <summary>
        ''' 切替の結果を表す列挙型
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum ChangeResult
            ''' <summary>
            ''' None is 0, Cancel is 1 and Done is 2; the alias names share those values, so Succeed
            ''' equals Done and Reset equals Cancel, while ArgumentError is a separate 3.
            ''' </summary>
            None
            Cancel
            Done
            ''' <summary>Names the windows use: Succeed and ReConnect for Done, CancelledByUser and Reset for Cancel; Change reports no argument error.</summary>
            Succeed = Done
            ReConnect = Done
            CancelledByUser = Cancel
            Reset = Cancel
            ArgumentError = 3
        End Enum

        ''' <summary>
        ''' 室内選択切替時に切断確認メッセージを実行し、結果を返す関数
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ConfirmDisconnect() As Func(Of Boolean)

        ''' <summary>
        ''' 室内選択切替処理を行う。
        ''' </summary>
        ''' <param name="outdoor">対象室外機</param>
        ''' <param name="afterValue">選択切替後の室内選択モード</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Change(
            outdoor As Midarel.Entity.OutdoorSetting,
            afterValue As IndoorSelectionMode) As ChangeResult

            If outdoor.IndoorSelectionMode = afterValue Then
                Return ChangeResult.None
            End If

            ' With no callback set the change proceeds without asking; a False answer cancels
            ' before anything is stored or changed.
            If ConfirmDisconnect IsNot Nothing AndAlso Not ConfirmDisconnect.Invoke() Then
                Return ChangeResult.Cancel
            End If

            Dim state As New Memento.ViewState(_settings) _
            With {
                .IsOptionRestore = True
            }
            Dim handler As New Memento.StateSolver(Of Memento.ViewState)(state)
            handler.Store()
            Try
                outdoor.IndoorSelectionMode = afterValue
                Dim outdoorDetail As New St.Entity.OutdoorDetails(outdoor, _settings, _equipment)
                Dim disconnector As New Controller.SettingDisconnector(_settings)
                ' The second argument is True only when switching to Customized.
                disconnector.Disconnect(outdoorDetail, afterValue = IndoorSelectionMode.Customized)
                ' For auto-fixed modes, capacity is set to automatic and recomputed. The
                ' ConnectingResult it returns is not inspected, so the call still reports Done.
                If afterValue.AutoFixed Then
                    outdoorDetail.CapacityAuto = True
                    outdoorDetail.UpdateSelectedCapacity()
                End If
                Return ChangeResult.Done
            Catch
                ' Any failure restores the stored state before the exception is rethrown to the
                ' caller.
                handler.Undo()
                Throw
            End Try

        End Function

    End Class

End Namespace
