' Fills the blanks in an option set with defaults for a temperature source condition. Initialize
' first sets the view's temperature unit unconditionally. Three helpers then each assign a default
' only where a field has no value, so values already set are kept and a repeated call changes
' nothing but the unit. Indoor performance settings come from the general defaults manager, and
' indoor and outdoor temperatures come from the temperature defaults for the given condition.
Imports Midarel.Entity

Namespace Entity
    Public Module OptionEntityInitializer
        Public Sub Initialize(options As OptionEntity, condition As TemperatureSourceCondition)
            options.View.TemperatureUnit = condition.Unit
            SetIndoorDefault(options)
            SetIndoorTemperatureDefault(options, condition)
            SetOutdoorTemperatureDefault(options, condition)
        End Sub

        Private Sub SetIndoorDefault(options As OptionEntity)
            '性能条件デフォルト
            Dim temp = (New Manager.DefaultManager).GetDefault()
            ' Each nullable indoor setting is checked on its own, so a partly filled
            ' FanSpeedFactor keeps the factors it has and gets defaults only for the missing ones.
            If Not options.Condition.Indoor.RoomHumidity.HasValue Then
                options.Condition.Indoor.RoomHumidity = temp.RoomHumidity.Standard
            End If
            If Not options.Condition.Indoor.FanSpeed.HasValue Then
                ' The default fan speed is converted to Integer with CInt before it is stored.
                options.Condition.Indoor.FanSpeed = CInt(temp.FanSpeed)
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.HighRated.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.HighRated = temp.FanSpeedFactor.HighRated
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.HighSensible.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.HighSensible = temp.FanSpeedFactor.HighSensible
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.MediumRated.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.MediumRated = temp.FanSpeedFactor.MediumRated
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.MediumSensible.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.MediumSensible = temp.FanSpeedFactor.MediumSensible
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.LowRated.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.LowRated = temp.FanSpeedFactor.LowRated
            End If
            If Not options.Condition.Indoor.FanSpeedFactor.LowSensible.HasValue Then
                options.Condition.Indoor.FanSpeedFactor.LowSensible = temp.FanSpeedFactor.LowSensible
            End If
            If Not options.Condition.Indoor.CapacityAuto.HasValue Then
                options.Condition.Indoor.CapacityAuto = temp.IndoorCapacityAuto
            End If
            If Not options.Condition.Indoor.RemoteController.HasValue Then
                ' RemoteController defaults to 0 here rather than to a value from the defaults
                ' manager.
                options.Condition.Indoor.RemoteController = 0
            End If
        End Sub

        Private Sub SetIndoorTemperatureDefault(options As OptionEntity, condition As TemperatureSourceCondition)
            '室内条件デフォルト
            Dim temp = (New Manager.TemperatureDefaultsManager).GetDefault(condition)
            ' Each indoor temperature takes the Standard value of the range covering all indoor
            ' models for the condition.
            If Not options.Condition.Indoor.CoolingDry.HasValue Then
                options.Condition.Indoor.CoolingDry = temp.GetAllIndoorModelCoolingDryRange().Standard
            End If
            If Not options.Condition.Indoor.CoolingWet.HasValue Then
                options.Condition.Indoor.CoolingWet = temp.GetAllIndoorModelCoolingWetRange().Standard
            End If
            If Not options.Condition.Indoor.HeatingWet.HasValue Then
                options.Condition.Indoor.HeatingWet = temp.GetAllIndoorModelHeatingWetRange().Standard
            End If
        End Sub

        Private Sub SetOutdoorTemperatureDefault(options As OptionEntity, condition As TemperatureSourceCondition)
            '室外条件デフォルト
            Dim temp = (New Manager.TemperatureDefaultsManager).GetDefault(condition).Outdoor
            ' Only the outdoor part of the condition's defaults is used here, and its Standard
            ' values are converted to Double with CDbl.
            If Not options.Condition.Outdoor.CoolingDry.HasValue Then
                options.Condition.Outdoor.CoolingDry = CDbl(temp.Cooling.Standard)
            End If
            If Not options.Condition.Outdoor.HeatingWet.HasValue Then
                options.Condition.Outdoor.HeatingWet = CDbl(temp.Heating.Standard)
            End If
        End Sub
    End Module
End Namespace
