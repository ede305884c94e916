Imports Midarel.Entity

Namespace Entity
    ''' <summary>
    ''' 室外機に接続された室内機の冷房湿球温度が、室外冷房温度で運転できる範囲にあるかを確認します。
    ''' </summary>
    Public Class IndoorRequestChecker

        Private ReadOnly _settings As Settings
        Private ReadOnly _equipment As EquipmentEntity
        Private ReadOnly _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity,
                       ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
            _settings = settings
            _equipment = equipment
            _messageManager = messageManager
        End Sub

        ''' <summary>
        ''' 範囲外の室内機があればメッセージ 617 を表示して False を返します。室外冷房温度が未設定なら確認しません。
        ''' </summary>
        Public Function Check() As Boolean
            ' With no outdoor cooling temperature there is nothing to compare against, so the
            ' check passes without looking at any outdoor unit.
            If Not _settings.SystemSetting.CoolingTemperature.HasValue Then Return True
            ' One rule built from the same settings is reused for every outdoor unit; only the
            ' indoor's cooling wet-bulb and the outdoor unit type change from call to call.
            Dim rule As New Connects.Rules.IndoorTemperatureRule(_settings)
            For Each outdoor As OutdoorSetting In _settings.OutdoorSettings
                Dim detail As New OutdoorDetails(outdoor, _settings, _equipment)
                ' Any stops at the first indoor that fails, and the method returns right away, so
                ' message 617 is shown at most once per call however many indoors are out of
                ' range.
                If detail.ConnectedIndoorSetting.Any(Function(indoor) Not rule.IsMatch(indoor.CoolingWet, outdoor.UnitType)) Then
                    _messageManager.Show(617, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Next
            ' Also reached when there are no outdoor settings at all.
            Return True
        End Function
    End Class
End Namespace
