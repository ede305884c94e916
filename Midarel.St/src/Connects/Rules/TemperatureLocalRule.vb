' Checks whether a proposed cooling or heating temperature, outdoor unit type or outdoor capacity
' stays within the temperature limits of the equipment. The answer is a LocalRuleMatch that is
' either OK or reports Over/Under with the violated limit and a unit name. Limits come from two
' DefaultsUnitTypeCollection sets, normal and professional, which Create builds. Which set applies
' depends on professional mode and, for heating, on whether any outdoor setting uses high heating
' mode. Public entry points first ask whether any relevant limit exists, then run validators that
' stop at the first failing result.
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Extensions

Namespace Connects.Rules

    Public Class TemperatureLocalRule

        Private _normalDefaults As DefaultsUnitTypeCollection
        Private _professionalDefaults As DefaultsUnitTypeCollection
        Private _settings As Settings
        Private _equipment As EquipmentEntity
        ''' <summary>
        ''' Shared OK result with no limits and an empty name, returned whenever a check passes or
        ''' has no limit to apply.
        ''' </summary>
        Private ReadOnly Succeed As New LocalRuleMatch(TemperatureMatchResult.OK, Nothing, Nothing, "")

        Public Sub New(normalDefaults As DefaultsUnitTypeCollection, _
                       professionalDefaults As DefaultsUnitTypeCollection, _
                       settings As Settings, _
                       equipment As EquipmentEntity)
            _normalDefaults = normalDefaults
            _professionalDefaults = professionalDefaults
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        '''     冷却温度の補正確認.
        ''' </summary>
        ''' <param name="afterCooling"></param>
        Public Function IsChangeableCooling(afterCooling As Decimal) As LocalRuleMatch

            ' Validation runs only when some selected unit type has a non-empty cooling range in
            ' the active defaults; with none, any value is accepted.
            If HasCoolingWarningValue() Then Return IsValidCoolingTemperature(afterCooling)

            Return Succeed
        End Function

        ''' <summary>
        '''     加熱温度の補正確認.
        ''' </summary>
        ''' <param name="afterHeating"></param>
        Public Function IsChangeableHeating(afterHeating As Decimal) As LocalRuleMatch

            ' Same gate for heating, where the high-heating flag also decides which defaults set
            ' is consulted.
            If HasHeatingWarningValue() Then Return IsValidHeatingTemperature(afterHeating)

            Return Succeed
        End Function

        ''' <summary>
        '''     室外機品名の確認/ 選択された機器が全てが基準内に収まっている場合にOKを返す（全て強制的にOKにするので、最終的にはUnitType自体には
        '''     意味を無くす）.
        ''' </summary>
        ''' <param name="afterType"></param>
        ''' <param name="afterAnyUseHighHeating"></param>
        Private Function IsChangeableUnitType(afterType As Midarel.UnitTypes, afterAnyUseHighHeating As Boolean) As LocalRuleMatch

            ' Delegates with no connected indoor units, so the cooling check's suction-temperature
            ' maximum comes from an empty list.
            Return IsChangeableUnitType(afterType, afterAnyUseHighHeating, Enumerable.Empty(Of Integer))
        End Function

        ''' <summary>
        '''     室外機品名の確認/ 選択された機器が全てが基準内に収まっている場合にOKを返す（全て強制的にOKにするので、最終的にはUnitType自体には
        '''     意味を無くす）.
        ''' </summary>
        ''' <param name="afterType"></param>
        ''' <param name="afterAnyUseHighHeating"></param>
        ''' <param name="connectedIndoorNoList"></param>
        Private Function IsChangeableUnitType(afterType As Midarel.UnitTypes, _
                                              afterAnyUseHighHeating As Boolean, _
                                              connectedIndoorNoList As IEnumerable(Of Integer)) As LocalRuleMatch

            ' Starts as OK so that a type with neither cooling nor heating limits passes.
            Dim result As LocalRuleMatch = Succeed

            '冷却
            If HasCoolingWarningValue(afterType) Then
                ' Tests the currently configured system cooling temperature against the candidate
                ' type's defaults, not a newly entered value.
                result = IsValidCoolingTemperature(_settings.SystemSetting.CoolingTemperature.Value, afterType, connectedIndoorNoList)
            End If

            ' Heating is checked only while the cooling result still matches, so a cooling failure
            ' is the one reported.
            If result.IsMatch AndAlso HasHeatingWarningValue(afterType, afterAnyUseHighHeating) Then
                result = IsValidHeatingTemperature(afterType, afterAnyUseHighHeating)
            End If

            Return result
        End Function

#Region "--------------------------------------------------------基準内か"

        ''' <summary>
        '''     室外機品名の確認/ 選択された機器が全てが基準内に収まっている場合にOKを返す（全て強制的にOKにするので、最終的にはUnitType自体には意味を無くす）.
        ''' </summary>
        ''' <param name="afterCapacity"></param>
        ''' <param name="afterAnyUseHighHeating"></param>
        Public Function IsChangeableCapacity(afterCapacity As OutdoorCapacity, _
                                             afterAnyUseHighHeating As Boolean) As LocalRuleMatch

            Return IsChangeableCapacity(afterCapacity, afterAnyUseHighHeating, Enumerable.Empty(Of Integer))
        End Function

        ''' <summary>
        '''     室外機品名の確認/ 選択された機器が全てが基準内に収まっている場合にOKを返す（全て強制的にOKにするので、最終的にはUnitType自体には意味を無くす）.
        ''' </summary>
        ''' <param name="afterCapacity"></param>
        ''' <param name="afterAnyUseHighHeating"></param>
        ''' <param name="connectedIndoorNoList"></param>
        Public Function IsChangeableCapacity(afterCapacity As OutdoorCapacity, _
                                             afterAnyUseHighHeating As Boolean, _
                                             connectedIndoorNoList As IEnumerable(Of Integer)) As LocalRuleMatch

            ' Type limits are checked first against the current system temperatures; only if they
            ' pass is the capacity's own maximum cooling temperature checked.
            Dim isTypeMatch As LocalRuleMatch = IsChangeableUnitType(afterCapacity.UnitType, afterAnyUseHighHeating, connectedIndoorNoList)

            If Not isTypeMatch.IsMatch Then Return isTypeMatch

            Return IsValidCoolingTemperature(_settings.SystemSetting.CoolingTemperature.Value, afterCapacity)
        End Function

        Private Function HasCoolingWarningValue() As Boolean
            ' Returns True as soon as any selected unit type has a cooling range; an empty
            ' selection gives False.
            For Each undertype As UnitTypes In _settings.GetSelectedUnitTypes()
                If HasCoolingWarningValue(undertype) Then Return True
            Next
            Return False
        End Function

        Private Function HasCoolingWarningValue(targetType As UnitTypes) As Boolean
            Dim tempDefault As DefaultsUnitTypeEntity = ActualCoolingDefaults.GetDefault(targetType)
            Return tempDefault IsNot Nothing AndAlso Not tempDefault.Cooling.IsEmpty
        End Function


        Private Function HasHeatingWarningValue() As Boolean
            ' Professional heating defaults apply only if at least one outdoor setting uses high
            ' heating mode, so the flag is computed once across all of them.
            Dim highHeatingOwned As Boolean = _
             _settings.OutdoorSettings.Any(Function(o) o.UseHighHeatingMode)

            For Each undertype As UnitTypes In _settings.GetSelectedUnitTypes()
                If HasHeatingWarningValue(undertype, highHeatingOwned) Then Return True
            Next
            Return False
        End Function

        Private Function HasHeatingWarningValue(targetType As UnitTypes, anyUseHighHeating As Boolean) As Boolean

            Dim tempDefault As DefaultsUnitTypeEntity = ActualHeatingDefaults(anyUseHighHeating).GetDefault(targetType)
            Return tempDefault IsNot Nothing AndAlso Not tempDefault.Heating.IsEmpty
        End Function

#End Region

#Region "--------------------------------------------------------能力のチェック"

        Private Function IsValidCoolingTemperature(afterCooling As Decimal) As LocalRuleMatch

            '全ての室外機単位で、接続している室内機を集めて整合性を確認.
            For Each outdoorSetting As OutdoorSetting In _settings.OutdoorSettings
                ' Each outdoor unit is checked twice: first against the maximum cooling
                ' temperature of its capacity, then against its unit type's defaults using the
                ' indoor units attached to it. The first failure ends the loop.
                Dim isValid As LocalRuleMatch = IsValidCoolingTemperature(afterCooling, outdoorSetting)

                If Not isValid.IsMatch Then Return isValid

                'これは「同一品名を使うPSCユニット」の仮想単位として見なすことができるからだ
                Dim indoorNoList As IEnumerable(Of Integer) = _
                    _settings.ZoneSetting.GetIndoorList.Where(Function(indoor) indoor.OutdoorUnitNo = outdoorSetting.No).Select(Function(indoor) indoor.No)

                ' Indoor numbers are those whose OutdoorUnitNo equals this setting's No; an
                ' outdoor unit with none is checked with an empty list.
                isValid = IsValidCoolingTemperature(afterCooling, outdoorSetting.UnitType, indoorNoList)

                If Not isValid.IsMatch Then Return isValid
            Next

            Return Succeed
        End Function

        Private Function IsValidCoolingTemperature(afterCooling As Decimal, outdoorSetting As OutdoorSetting) As LocalRuleMatch

            ' The capacity is resolved from the equipment by unit type and capacity number.
            Dim capacity As OutdoorCapacity = _equipment.GetOutdoorCapacity(outdoorSetting.UnitType, outdoorSetting.CapacityNo)
            Return IsValidCoolingTemperature(afterCooling, capacity)
        End Function

        Private Function IsValidCoolingTemperature(afterCooling As Decimal, _
                                                   outdoorCapacity As OutdoorCapacity) As LocalRuleMatch

            ' An Over result carries the capacity's maximum as the cooling limit and its Series as
            ' the name. For example, a maximum of 43 with afterCooling 45 gives Over with limit
            ' 43, while 43 against 43 passes.
            Dim isOutdoorCapacityOk _
                As New Func(Of OutdoorCapacity, Decimal, LocalRuleMatch)(Function(c, maximum)
                                                                             If maximum < afterCooling Then
                                                                                 Return New LocalRuleMatch(TemperatureMatchResult.Over, maximum, Nothing, c.Series)
                                                                             Else
                                                                                 Return Succeed
                                                                             End If
                                                                         End Function)

            ' When the capacity has no maximum for the configured temperature unit, Match falls
            ' back to Succeed.
            Dim isOutdoorCoolingOk As Func(Of OutdoorCapacity, LocalRuleMatch) = _
                Function(c) c.GetMaximumCoolingTemperature(_settings.OptionSetting.View.TemperatureUnit). _
                             Match(Function(maximum) isOutdoorCapacityOk.Invoke(c, maximum), _
                                   Function() Succeed)

            ' If the delegate yields Nothing, the null-coalescing If still returns Succeed.
            Return If(isOutdoorCoolingOk(outdoorCapacity), Succeed)
        End Function

        Private Function IsValidCoolingTemperature(afterCooling As Decimal, _
                                                   targetType As UnitTypes, _
                                                   connectedIndoorNoList As IEnumerable(Of Integer)) As LocalRuleMatch

            Dim tempDefault As DefaultsUnitTypeEntity = ActualCoolingDefaults.GetDefault(targetType)
            ' A unit type missing from the active defaults has no limits and passes.
            If tempDefault Is Nothing Then Return Succeed

            Dim result As TemperatureMatchResult = TemperatureMatchResult.OK
            Dim limit As Decimal? = Nothing

            '室外機に接続した室内機の運転時吸込温度で範囲を確定させる.
            Dim maxTemp As Double = _
                connectedIndoorNoList.Select(Function(no) _settings.ZoneSetting.GetIndoorSetting(no)). _
                Select(Function(indoor) indoor.CoolingWet).DefaultIfEmpty.Max()

            ' The highest CoolingWet among the connected indoor units selects the operating limit.
            ' For an empty list, DefaultIfEmpty supplies the element's default value, zero for a
            ' numeric type.
            Dim maxOperating As Maybe(Of Double) = tempDefault.GetOutdoorCoolingOperationalTemperature(maxTemp)

            ' Over applies when an operating maximum exists and is below the new temperature.
            ' GetOr's fallback is never used here because IsSome is already true. For example, a
            ' maximum of 35 with afterCooling 37 gives Over with limit 35. Otherwise Under applies
            ' when a minimum exists and the value is below it.
            If maxOperating.IsSome AndAlso maxOperating.GetOr(CDbl(afterCooling)) < CDbl(afterCooling) Then
                'オーバー.
                result = TemperatureMatchResult.Over
                limit = maxOperating.GetOr(CDbl(afterCooling)).ToDecimal()

            ElseIf tempDefault.Cooling.Minimum IsNot Nothing AndAlso _
                    afterCooling < tempDefault.Cooling.Minimum Then

                'アンダー.
                result = TemperatureMatchResult.Under
                limit = tempDefault.Cooling.Minimum
            End If

            ' Cooling limits go in the second constructor argument, whereas the heating validators
            ' use the third; the name is empty for OK.
            Return New LocalRuleMatch(result, limit, Nothing, GetUnitName(targetType, result))
        End Function

        Private Function IsValidHeatingTemperature() As LocalRuleMatch

            ' Uses the configured system heating temperature as the value under test.
            Return IsValidHeatingTemperature(_settings.SystemSetting.HeatingTemperature.Value)
        End Function

        Private Function IsValidHeatingTemperature(targetType As UnitTypes, anyUseHighHeating As Boolean) As LocalRuleMatch
            Return IsValidHeatingTemperature(_settings.SystemSetting.HeatingTemperature.Value, targetType, anyUseHighHeating)
        End Function

        Private Function IsValidHeatingTemperature(afterHeating As Decimal) As LocalRuleMatch

            Dim highHeatingOwned As Boolean = _
                _settings.OutdoorSettings.Any(Function(o) o.UseHighHeatingMode)

            ' Each selected unit type is checked with the same high-heating flag, and the first
            ' Over or Under is returned.
            For Each undertype As UnitTypes In _settings.GetSelectedUnitTypes()

                Dim invalidResult As LocalRuleMatch = IsValidHeatingTemperature(afterHeating, undertype, highHeatingOwned)
                If Not invalidResult.IsMatch Then Return invalidResult
            Next

            Return Succeed
        End Function

        Private Function IsValidHeatingTemperature(afterHeating As Decimal, _
                                                   targetType As UnitTypes, _
                                                   anyUseHighHeating As Boolean) As LocalRuleMatch

            Dim tempDefault As DefaultsUnitTypeEntity = ActualHeatingDefaults(anyUseHighHeating).GetDefault(targetType)
            If tempDefault Is Nothing Then Return Succeed

            Dim result As TemperatureMatchResult = TemperatureMatchResult.OK
            Dim limit As Decimal? = Nothing

            ' Maximum is checked before minimum. With a range of 16 to 24, a value of 26 gives
            ' Over with limit 24 and 14 gives Under with limit 16; a missing bound is skipped.
            If tempDefault.Heating.Maximum IsNot Nothing AndAlso tempDefault.Heating.Maximum < afterHeating Then
                'オーバー.
                result = TemperatureMatchResult.Over
                limit = tempDefault.Heating.Maximum

            ElseIf tempDefault.Heating.Minimum IsNot Nothing AndAlso afterHeating < tempDefault.Heating.Minimum Then
                'アンダー.
                result = TemperatureMatchResult.Under
                limit = tempDefault.Heating.Minimum
            End If

            Return New LocalRuleMatch(result, Nothing, limit, GetUnitName(targetType, result))
        End Function

#End Region

#Region "--------------------------------------------------------非公開"

        Private Function ActualCoolingDefaults() As DefaultsUnitTypeCollection
            ' Cooling uses the professional defaults whenever professional mode is on.
            If Not _settings.IsProfessionalMode Then Return _normalDefaults
            'プロ
            Return _professionalDefaults
        End Function

        Private Function ActualHeatingDefaults(anyUseHighHeating As Boolean) As DefaultsUnitTypeCollection
            ' Heating needs both professional mode and high heating in use; otherwise the normal
            ' defaults apply.
            If Not _settings.IsProfessionalMode OrElse Not anyUseHighHeating Then Return _normalDefaults
            'プロ
            Return _professionalDefaults
        End Function

        Private Function GetUnitName(unitType As UnitTypes, result As TemperatureMatchResult) As String
            If result = TemperatureMatchResult.OK Then Return ""

            ' Unit names come from the UnitManager singleton and are looked up only for failing
            ' results.
            Return UnitManager.Instance.GetUnitEntity(unitType).Name
        End Function

        Public Shared Function Create(settings As Settings, equipment As EquipmentEntity) As TemperatureLocalRule
            Dim manager As New TemperatureDefaultsManager

            ' Both collections come from the same TemperatureDefaultsManager and differ only in
            ' the professional flag passed to TemperatureSourceCondition.Create.
            Dim normalDefaults As DefaultsUnitTypeCollection = manager.GetDefault(TemperatureSourceCondition.Create(settings, False)).UnitTypes
            Dim professionalDefaults As DefaultsUnitTypeCollection = manager.GetDefault(TemperatureSourceCondition.Create(settings, True)).UnitTypes

            Return New TemperatureLocalRule(normalDefaults, professionalDefaults, settings, equipment)
        End Function

#End Region
    End Class

End Namespace
