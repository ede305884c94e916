' Checks an indoor wet-bulb temperature against the cooling operational limit for an outdoor unit
' type. The limit is looked up in default temperature data built from the current settings and the
' system cooling temperature.
Imports Midarel.St.Manager

Namespace Connects.Rules
    ''' <summary>
    ''' 室内温度を検証するためのクラスです。
    ''' </summary>
    Public Class IndoorTemperatureRule
        Private ReadOnly _settings As Midarel.Entity.Settings
        ''' <summary>
        ''' インスタンスを初期化します。
        ''' </summary>
        Public Sub New(ByVal settings As Midarel.Entity.Settings)
            If settings Is Nothing Then Throw New ArgumentNullException("settings")
            ' IsMatch reads CoolingTemperature.Value, so a missing value is rejected here at
            ' construction instead of failing on every later call.
            If settings.SystemSetting.CoolingTemperature Is Nothing Then Throw New ArgumentException("室外冷房温度が設定されていません。")

            Me._settings = settings
        End Sub
        ''' <summary>
        ''' 指定された室内WB温度が、指定された機種の室内冷房WB以下であるか調べます。
        ''' </summary>
        ''' <param name="indoorWB">室内WB温度。</param>
        ''' <param name="outdoorUnitType">室外機の機種。  この値は Midarel.UnitTypes と対応しています。</param>
        Public Function IsMatch(ByVal indoorWB As Double, ByVal outdoorUnitType As UnitTypes) As Boolean
            Dim roomTemperatureManager As New TemperatureDefaultsManager()
            Dim roomTemperature = roomTemperatureManager.GetDefault(TemperatureSourceCondition.Create(Me._settings))

            ' The boundary is inclusive, so a WB equal to the limit matches.
            Return indoorWB <= roomTemperature.GetIndoorCoolingWetOperationalTemperature(outdoorUnitType, CDbl(Me._settings.SystemSetting.CoolingTemperature.Value))
        End Function
    End Class
End Namespace
