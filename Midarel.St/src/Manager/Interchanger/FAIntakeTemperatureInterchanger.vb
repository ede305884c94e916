' Reads the FA intake defaults for the condition built from the settings once, then checks each
' outdoor setting. Its cooling-wet and heating-dry FA intake values are replaced by the standard
' default when missing or outside the default range.
Imports MIDAREL.Entity
Imports MIDAREL.St.Entity

Namespace Manager.Interchanger
    Public Class FAIntakeTemperatureInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            Dim defaultsManager As New TemperatureDefaultsManager()
            Dim faDefault As DefaultsFAIntakeEntity = defaultsManager.GetDefault(TemperatureSourceCondition.Create(settings)).FAIntake
            For Each outdoor As OutdoorSetting In settings.OutdoorSettings
                If (NeedFixCoolingWet(outdoor, settings, faDefault)) Then
                    outdoor.CoolingWetForFAIntake = faDefault.CoolingWet.Standard
                End If
                If (NeedFixHeatingDry(outdoor, settings, faDefault)) Then
                    outdoor.HeatingDryForFAIntake = faDefault.HeatingDry.Standard
                End If
            Next
        End Sub

        Private Function NeedFixCoolingWet(ByVal outdoor As OutdoorSetting, ByVal settings As Settings, ByVal defaults As DefaultsFAIntakeEntity) As Boolean
            If (Not outdoor.CoolingWetForFAIntake.HasValue) Then Return True
            If (Not defaults.CoolingWet.Within(outdoor.CoolingWetForFAIntake.Value)) Then Return True
            ' A value inside the range is still reset when the humidity computed from the system
            ' cooling temperature and this value exceeds 100.
            Return (100.0 < Calculater.HumidityCalculater.GetHumidity(settings.SystemSetting.CoolingTemperature, outdoor.CoolingWetForFAIntake.Value))
        End Function

        ''' <summary>
        ''' Heating has no humidity test. Only a missing or out-of-range value triggers a reset.
        ''' </summary>
        Private Function NeedFixHeatingDry(ByVal outdoor As OutdoorSetting, ByVal settings As Settings, ByVal defaults As DefaultsFAIntakeEntity) As Boolean
            If (Not outdoor.HeatingDryForFAIntake.HasValue) Then Return True
            Return Not defaults.HeatingDry.Within(outdoor.HeatingDryForFAIntake.Value)
        End Function
    End Class
End Namespace
