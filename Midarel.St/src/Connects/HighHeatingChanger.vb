' Checks and applies a change to one outdoor unit's high-heating setting. CanChange and Change
' both run ChangeImpl: CanChange runs it as a silent trial whose effects on the shared settings
' are undone, and Change runs it with warnings and keeps its effects. ChangeImpl stores a
' ViewState snapshot of the settings before mutating anything, so the Finally block can restore it
' whether the body returns or throws.
Imports Midarel.St.Calculater
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Extensions

Namespace Connects

    ''' <summary>
    ''' 高暖房設定のロジックを持つ。
    ''' </summary>
    Public Class HighHeatingChanger

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity
        Private ReadOnly _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

        Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
            ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
            _settings = settings
            _equipment = equipment
            _messageManager = messageManager
        End Sub

        ''' <summary>
        ''' 設定変更が可能であるならTrueを返します。高暖設定がすでに目的の値と等しい場合もTrueを返します。
        ''' </summary>
        ''' <param name="outdoor">対象室外機(from Settings)</param>
        ''' <param name="afterValue">変更後の高暖設定値</param>
        ''' <returns></returns>
        Public Function CanChange(ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal afterValue As Boolean) As Boolean
            Return ChangeImpl(outdoor, afterValue, False, False)
        End Function

        ''' <summary>
        ''' 高暖設定変更を行います。変更の結果室内選択能力が自動設定不可となる場合強制的に自動設定に変更します。
        ''' </summary>
        ''' <param name="outdoor">対象室外機(from Settings)</param>
        ''' <param name="afterValue">変更後の高暖設定値</param>
        ''' <remarks></remarks>
        Public Sub Change(ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal afterValue As Boolean)
            ChangeImpl(outdoor, afterValue, True, True)
        End Sub

        ''' <summary>
        ''' 高暖設定変更を行います。変更の結果室内選択能力が自動設定不可となる場合何もしません。
        ''' </summary>
        ''' <param name="outdoor">対象室外機(from Settings)</param>
        ''' <param name="afterValue">変更後の高暖設定値</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ChangeImpl(ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal afterValue As Boolean, ByVal allowChange As Boolean, ByVal allowNotify As Boolean) As Boolean
            ' A unit already at the requested value counts as changeable, and the method returns
            ' before any snapshot is stored.
            If outdoor.UseHighHeatingMode = afterValue Then
                Return True
            End If
            Dim state As New Memento.ViewState(_settings) With {.IsOptionRestore = True}
            Dim handler As New Memento.StateSolver(Of Memento.ViewState)(state)
            handler.Store()
            Try
                Dim outdoorDetail As New St.Entity.OutdoorDetails(outdoor, _settings, _equipment)
                outdoorDetail.UseHighHeatingMode = afterValue

                '温度によるデフォルト設定の検証。
                Dim tempResult As LocalRuleMatch = TemperatureLocalRule.Create(_settings, _equipment).IsChangeableHeating(_settings.SystemSetting.HeatingTemperature.Value)
                If tempResult.IsMatch Then
                    Return True
                Else
                    ' Only Change shows the warning; CanChange stays silent.
                    If allowNotify Then
                        NotifyTemperatureChanged(tempResult)
                    End If
                    ' Otherwise the heating temperature is replaced by the rule's value. Capacity
                    ' is then recomputed for every outdoor unit, and the result is True only if
                    ' all return OK. Every unit is recomputed before the results are checked.
                    _settings.SystemSetting.HeatingTemperature = tempResult.Heating.Value

                    '他台数接続製品と干渉して又は定格能力が1台のみ高暖設定の代わりに一律の高暖気温と共に高暖設定が変更されてしまった時は全台元に戻す
                    Return _settings.OutdoorSettings.Select(Function(o) New Entity.OutdoorDetails(o, _settings, _equipment)).Select(Function(o) o.UpdateSelectedCapacity()).ToList().All(Function(r) r = ConnectingResult.OK)
                End If
            Finally
                ' Runs after the return value is computed and also on exceptions. With allowChange
                ' False the stored state is restored, so CanChange's trial edits do not remain;
                ' Change keeps its edits whatever the outcome, since it discards the result.
                If allowChange = False Then
                    handler.Undo()
                End If
            End Try
        End Function

#Region "通知メッセージ"

        Private Sub NotifyTemperatureChanged(ByVal result As LocalRuleMatch)
            ' The message is chosen by whether the temperature was over or under the rule and is
            ' formatted with the replacement heating value. The caption comes from the first open
            ' form, so at least one form must be open.
            Dim msgId As MessageID = If(result.IsOver, MessageID.Temp_Over, MessageID.Temp_Under)
            System.Windows.Forms.MessageBox.Show( _
                _messageManager.GetMessage(msgId, result.Heating.Value), _
                System.Windows.Forms.Application.OpenForms(0).Text, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Sub

#End Region

    End Class

End Namespace
