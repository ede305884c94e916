' Checks whether a cooling dry-bulb temperature is acceptable for outdoor units that select
' indoors in cooling-only mode, by requiring the humidity from HumidityCalculater to be at most
' 100. All three IsMatch overloads delegate to IsMatchCore. One checks every outdoor against the
' system cooling temperature, one checks a single outdoor for the TemperatureDownRule interface,
' and one checks every outdoor against a caller-supplied temperature.
Imports System.Runtime.CompilerServices
Imports Midarel.St.Calculater

Namespace Connects.Rules
    Public Class FAIntakeTemperatureRule
        Implements TemperatureDownRule

        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            _settings = settings
        End Sub

        Public Function IsMatch() As Boolean
            ' All is true for an empty OutdoorSettings, so having no outdoors counts as a match.
            Return _settings.OutdoorSettings.All(Function(o) IsMatchCore(o, _settings.SystemSetting.CoolingTemperature.Value))
        End Function

        Public Function IsMatch(outdoor As Midarel.Entity.OutdoorSetting) As Boolean Implements TemperatureDownRule.IsMatch
            Return IsMatchCore(outdoor, _settings.SystemSetting.CoolingTemperature.Value)
        End Function

        Public Function IsMatch(coolingDB As Double) As Boolean
            Return _settings.OutdoorSettings.All(Function(o) IsMatchCore(o, coolingDB))
        End Function


        Private Shared Function IsMatchCore(outdoor As Midarel.Entity.OutdoorSetting, coolingDB As Double) As Boolean

            ' Outdoors in any other selection mode match without any humidity being computed.
            If (outdoor.IndoorSelectionMode <> IndoorSelectionMode.CoolingOnly) Then
                Return True
            End If

            ' A humidity of exactly 100 still matches, and anything above 100 fails.
            Return HumidityCalculater.GetHumidity(coolingDB, outdoor.CoolingWetForFAIntake.Value) <= 100.0
        End Function

    End Class
End Namespace
