' Extension methods on Settings for run mode, controller limits per wiring system, counts and
' queries over outdoor settings, and design conditions. SetDesignCondition replaces the option
' setting's view and condition, may call ApplyDefault to push those conditions into every indoor
' setting and, in outdoor-only selection, into each outdoor unit's indoor connecting defaults, and
' finally lets UnitConverter convert units if it reports a change. The limit check combines
' ControllerConnectableCounter with per-wiring-system counts from
' ControllerSettingCollectionExtensions.
Option Strict On
Imports Midarel.Entity
Imports Midarel.St.Extensions

Public Module SettingsExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToNormal(ByVal self As Settings) As Settings

        ' Only the clone's ProductRunMode is cleared, so IsProfessionalMode is False for the
        ' returned object while self keeps its mode.
        Dim cloned As Settings = self.Clone()
        cloned.ProductRunMode = ""
        Return cloned

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsProfessionalMode(ByVal self As Settings) As Boolean

        Return (self.ProductRunMode = "Professional")

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsBeyondConnectableCount(ByVal self As Settings, _
                                        ByVal equipment As EquipmentEntity, _
                                        ByVal bmsSystem As BmsType, _
                                        ByVal networkSystem As BmsType) As Boolean

        ' Each wiring system is checked once, in order of first appearance among outdoor settings;
        ' the first one over its limit returns True immediately.
        Dim processedWiringSystemNames As New List(Of String)
        For Each outdoor As OutdoorSetting In self.OutdoorSettings
            If processedWiringSystemNames.Contains(outdoor.WiringSystem) Then
                Continue For
            End If
            If IsBeyondConnectableCount(self, equipment, outdoor.WiringSystem, bmsSystem, networkSystem) Then
                Return True
            Else
                processedWiringSystemNames.Add(outdoor.WiringSystem)
            End If
        Next
        Return False

    End Function

    <System.Runtime.CompilerServices.Extension()> _
     Public Function IsBeyondConnectableCount(ByVal self As Settings, _
                                              ByVal equipment As EquipmentEntity, _
                                              ByVal wiringSystemName As String, _
                                              ByVal bmsSystem As BmsType, _
                                              ByVal networkSystem As BmsType) As Boolean

        ' The limit is computed from the settings, equipment and the two BMS types only, so every
        ' wiring system is compared with the same maximum; only the current count depends on
        ' wiringSystemName.
        Dim connectableCounter As New Calculater.ControllerConnectableCounter(self, equipment)
        ' 最大可能数
        Dim maxConnectable = connectableCounter.Calculate(bmsSystem, networkSystem)

        ' 選定数
        Dim currentCount = 0
        ' Sums settings in this wiring system across the compliant, central and on/off
        ' collections. Example: maximum 3 and counts 1, 1 and 2 give 4 > 3, so True; a total equal
        ' to the maximum is still allowed.
        For Each controllerSettings As ControllerSettingCollection In New ControllerSettingCollection() _
            {self.CentralControllerSetting.CompliantSettings, _
             self.CentralControllerSetting.CentralSettings, _
             self.CentralControllerSetting.OnOffSettings}
            currentCount += controllerSettings.GetSettingCountInWiringSystem(wiringSystemName)
        Next

        Return currentCount > maxConnectable

    End Function


    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetCountOfIndoorConnectedWiringSystem(ByVal self As Settings) As Integer

        ' Caches outdoor lookups by OutdoorUnitNo; a number with no outdoor setting is not cached
        ' and is looked up again for the next indoor unit using it.
        Dim outdoorUnitDictionary As New Dictionary(Of Integer, OutdoorSetting)
        Dim result As Integer = 0

        For Each indoor As IndoorSetting In self.ZoneSetting.GetIndoorList(True)
            Dim outdoor As OutdoorSetting = Nothing
            If Not outdoorUnitDictionary.TryGetValue(indoor.OutdoorUnitNo, outdoor) Then
                outdoor = self.OutdoorSettings.GetOutdoorSetting(indoor.OutdoorUnitNo)
                If outdoor Is Nothing Then
                    Continue For
                End If
                outdoorUnitDictionary.Add(indoor.OutdoorUnitNo, outdoor)
            End If

            If String.IsNullOrEmpty(outdoor.WiringSystem) Then
                Continue For
            End If

            ' Counts indoor settings, not distinct wiring systems: three indoors on one outdoor
            ' with a wiring system give 3.
            result += 1
        Next

        Return result

    End Function


    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetSelectedUnitTypes(ByVal self As Settings) As IEnumerable(Of UnitTypes)

        ' Distinct unit types, materialized to an array so later changes to OutdoorSettings do not
        ' affect the result.
        Return (From o In self.OutdoorSettings _
                Select o.UnitType _
                Distinct).ToArray()

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function AnyUseHighHeating(ByVal self As Settings) As Boolean

        Return self.OutdoorSettings.Any(Function(o) o.UseHighHeatingMode)

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub SetDesignCondition(ByVal settings As Settings, _
                                              ByVal optionSetting As OptionEntity, _
                                              ByVal equipment As EquipmentEntity, _
                                  Optional ByVal defaultConditionSet As Boolean = False, _
                                  Optional ByVal overallSetting As OptionEntity = Nothing)

        ' Constructed before the option setting is replaced and consulted only at the end, so its
        ' IsChanged call follows every change made here.
        Dim converter As New Converter.UnitConverter(settings, equipment)

        ' 設計条件を引数のoptionSettingの内容で置き換える

        If overallSetting IsNot Nothing Then
            ' 共通設定の復元
            Dim id As String = settings.OptionSetting.Guid
            ' The whole option setting becomes a clone of overallSetting, but the previous Guid is
            ' put back so the setting keeps its identity.
            settings.OptionSetting = overallSetting.Clone()
            settings.OptionSetting.Guid = id
        End If

        With settings.OptionSetting
            ' 個別設定(設計条件)の復元
            .View = optionSetting.View.Clone()
            .Condition = optionSetting.Condition.Clone()
            If defaultConditionSet Then
                ' ApplyDefault reads settings.OptionSetting.Condition, so it must run after the
                ' Condition assignment above.
                ApplyDefault(settings)
            End If
        End With

        If converter.IsChanged() Then
            converter.ConvertAll()
        End If

    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub ApplyDefault(ByVal settings As Settings)

        Dim defaultsManager As New Manager.TemperatureDefaultsManager()

        ' Defaults are looked up once for the whole settings and reused for every indoor and
        ' outdoor unit.
        Dim defaultSource As Entity.TemperatureDefaultsEntity = _
            defaultsManager.GetDefault(TemperatureSourceCondition.Create(settings))

        ' 現在の冷房設計条件
        Dim coolingTemperature = settings.SystemSetting.CoolingTemperature.Value

        ' 設計条件
        Dim condition As IndoorConditionEntity = settings.OptionSetting.Condition.Indoor

        For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList(True)

            indoor.CoolingDry = condition.CoolingDry.Value
            indoor.HeatingWet = condition.HeatingWet.Value
            indoor.RoomHumidity = condition.RoomHumidity.Value
            indoor.FanSpeed = condition.FanSpeed.Value
            indoor.RemoteControl1No = condition.RemoteController.Value

            Dim outdoor As OutdoorSetting = settings.OutdoorSettings.GetOutdoorSetting(indoor.OutdoorUnitNo)
            ' When an indoor's outdoor unit is missing, the UnitTypes zero value is passed to the
            ' operational-temperature lookup.
            Dim outdoorUnitType As UnitTypes = If(outdoor IsNot Nothing, outdoor.UnitType, Nothing)

            ' CoolingWet comes from Saturate over the condition value, the minimum of this model's
            ' cooling-wet range and the operational temperature for the outdoor type at the
            ' current cooling temperature.
            indoor.CoolingWet = _
                Saturate( _
                    condition.CoolingWet.Value, _
                    defaultSource.GetIndoorCoolingWetRange(indoor.ModelType).Minimum, _
                    defaultSource.GetIndoorCoolingWetOperationalTemperature(outdoorUnitType, coolingTemperature))


            ' 能力自動の適用
            If settings.SystemSetting.SystemSelection <> SystemSelection.OutdoorUnitOnly Then
                ' Outdoor-only selection leaves each indoor's CapacityAuto untouched.
                indoor.CapacityAuto = condition.CapacityAuto.Value
            End If

        Next


        For Each outdoor As OutdoorSetting In settings.OutdoorSettings
            outdoor.UseHighHeatingMode = settings.OptionSetting.Condition.Outdoor.UseHighHeatingMode

            ' In outdoor-only selection the conditions are stored as indoor connecting defaults on
            ' each outdoor unit, with the cooling-wet minimum taken over all indoor models rather
            ' than one model type.
            If settings.SystemSetting.SystemSelection = SystemSelection.OutdoorUnitOnly Then
                outdoor.IndoorConnectingDefaults.CoolingDry = condition.CoolingDry.Value
                outdoor.IndoorConnectingDefaults.HeatingWet = condition.HeatingWet.Value
                outdoor.IndoorConnectingDefaults.RoomHumidity = condition.RoomHumidity.Value
                outdoor.IndoorConnectingDefaults.FanSpeed = condition.FanSpeed.Value
                outdoor.IndoorConnectingDefaults.RemoteController = condition.RemoteController.Value
                outdoor.IndoorConnectingDefaults.CoolingWet = _
                     Saturate( _
                         condition.CoolingWet.Value, _
                         defaultSource.GetAllIndoorModelCoolingWetRange().Minimum, _
                         defaultSource.GetIndoorCoolingWetOperationalTemperature(outdoor.UnitType, coolingTemperature))
            End If

        Next
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub UpdateVersion(ByVal settings As Settings)

        Dim assem As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' ProductName becomes the application's product name, a space, and the four-part version
        ' of the executing assembly.
        settings.ProductName = _
                String.Format("{0} {1}", My.Application.Info.ProductName, assem.GetName().Version.ToString())

    End Sub

End Module
