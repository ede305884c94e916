Imports Midarel.Entity
Imports Midarel.St.Connects.Rules

Namespace Manager.Interchanger
    ''' <summary>
    ''' 最大選定率が未設定 (0 以下) の室外機を 100% にします。
    ''' </summary>
    Public Class SelectionRateInterchanger : Inherits AbstractInterchanger
        ''' <summary>
        ''' Takes the interchanger to wrap and hands it to the base class. The other interchangers
        ''' here do the same.
        ''' </summary>
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            For Each outdoor As OutdoorSetting In settings.OutdoorSettings
                ' Zero and negative both count as unset. For example, 0 or -5 become 100, while 80
                ' or 120 stay unchanged.
                If outdoor.MaxSelectionRate <= 0 Then outdoor.MaxSelectionRate = 100
            Next
        End Sub
    End Class

    ''' <summary>
    ''' 未設定の室外設計温度を、アプリケーション設定の条件か既定値で補います (OutdoorTemperatureInitializer)。
    ''' </summary>
    Public Class OutdoorTemperatureInterchanger : Inherits AbstractInterchanger
        Private ReadOnly _parameter As St.Entity.Parameter

        Public Sub New(ByVal baseInterchanger As IInterchanger, ByVal parameter As St.Entity.Parameter)
            MyBase.New(baseInterchanger)
            _parameter = parameter
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            ' The defaults are chosen from a condition built out of the settings being fixed, so
            ' different settings can get different default temperatures.
            Dim defaults As St.Entity.DefaultsOutdoorEntity = New TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(settings)).Outdoor
            ' A new Parameter pairs the stored project with these settings because the initializer
            ' takes a Parameter. The stored parameter's own Settings property is not reassigned.
            Dim target As New St.Entity.Parameter With {.Project = _parameter.Project, .Settings = settings}
            Call New OutdoorTemperatureInitializer(target, defaults).Initialize()
        End Sub
    End Class

    ''' <summary>
    ''' 表示温度単位を摂氏か華氏にそろえます (整数の摂氏は摂氏に、未定義の値は摂氏にします)。
    ''' </summary>
    Public Class TemperatureUnitInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            Dim view As ViewOptionEntity = settings.OptionSetting.View
            ' Any value that is neither member, such as an undefined number read from a saved
            ' file, becomes Celsius. Fahrenheit is kept.
            If view.TemperatureUnit <> TemperatureUnits.Celsius AndAlso view.TemperatureUnit <> TemperatureUnits.Fahrenheit Then
                view.TemperatureUnit = TemperatureUnits.Celsius
            End If
        End Sub
    End Class

    ''' <summary>
    ''' 能力優先と単相優先は同時に選べないため、能力優先の室外機から単相優先を外します。
    ''' </summary>
    Public Class PrioritySetInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            For Each outdoor As OutdoorSetting In settings.OutdoorSettings
                ' Only units with PrioritySet lose the single-phase key. Other units keep their
                ' priority keys.
                If outdoor.PrioritySet Then outdoor.PriorityKeys.Remove("SinglePhaseSelection")
            Next
        End Sub
    End Class

    ''' <summary>
    ''' 室外設計温度がユニット種別の温度条件を外れる場合、条件の限界値に直します。
    ''' </summary>
    Public Class TemperatureRuleInterchanger : Inherits AbstractInterchanger
        Private ReadOnly _equipment As EquipmentEntity

        Public Sub New(ByVal baseInterchanger As IInterchanger, ByVal equipment As EquipmentEntity)
            MyBase.New(baseInterchanger)
            _equipment = equipment
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            ' The rule depends on both the settings and the equipment, so the same temperature can
            ' pass for one unit type and fail for another.
            Dim rule As TemperatureLocalRule = TemperatureLocalRule.Create(settings, _equipment)
            Dim system As SystemEntity = settings.SystemSetting
            ' Cooling and heating are checked separately. A temperature with no value is left
            ' unset.
            If system.CoolingTemperature.HasValue Then
                Dim cooling As LocalRuleMatch = rule.IsChangeableCooling(system.CoolingTemperature.Value)
                ' The temperature changes only when it fails the rule and the match supplies a
                ' limit. If the limit has no value, the out-of-range temperature is kept.
                If Not cooling.IsMatch AndAlso cooling.Cooling.HasValue Then system.CoolingTemperature = cooling.Cooling
            End If
            If system.HeatingTemperature.HasValue Then
                Dim heating As LocalRuleMatch = rule.IsChangeableHeating(system.HeatingTemperature.Value)
                If Not heating.IsMatch AndAlso heating.Heating.HasValue Then system.HeatingTemperature = heating.Heating
            End If
        End Sub
    End Class

    ''' <summary>
    ''' 自動選定の室外機の能力を選び直します。
    ''' </summary>
    Public Class UpdateCapacityInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            ' Without configured equipment nothing changes, and GetEquipment is called only after
            ' this check.
            If Not Me.IsConfiguredEquipment(settings) Then Return
            Dim equipment As EquipmentEntity = Me.GetEquipment(settings)
            For Each outdoor As OutdoorSetting In settings.OutdoorSettings
                ' Only automatically selected capacities are selected again. Manually chosen
                ' capacities stay. The details object exists only for this call.
                If outdoor.CapacityAuto Then
                    Call New St.Entity.OutdoorDetails(outdoor, settings, equipment).UpdateSelectedCapacity()
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' PMV を接続できない機種の室内機から PMV 設定を外します。
    ''' </summary>
    Public Class PmvInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            ' This uses the same guard as UpdateCapacityInterchanger. Unconfigured equipment
            ' leaves every PMV flag as it is.
            If Not Me.IsConfiguredEquipment(settings) Then Return
            Dim equipment As EquipmentEntity = Me.GetEquipment(settings)
            For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList(True)
                Dim model As IndoorModel = equipment.GetIndoorModel(indoor.ModelType)
                ' PMV is also cleared when the model type is not found in the equipment. For
                ' example, a model type that the equipment no longer lists gives Nothing, and
                ' IsPmv becomes False.
                If indoor.IsPmv AndAlso (model Is Nothing OrElse Not model.IsConnectablePmv) Then indoor.IsPmv = False
            Next
        End Sub
    End Class

    ''' <summary>
    ''' 販売元が未設定の物件に、アプリケーション設定の販売元を入れます。
    ''' </summary>
    Public Class VendorInterchanger : Inherits AbstractInterchanger
        Private ReadOnly _parameter As St.Entity.Parameter

        Public Sub New(ByVal baseInterchanger As IInterchanger, ByVal parameter As St.Entity.Parameter)
            MyBase.New(baseInterchanger)
            _parameter = parameter
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            ' Only a null or empty vendor is replaced. The project's vendor is copied as it is,
            ' even if it is empty too.
            If String.IsNullOrEmpty(settings.Vendor) Then settings.Vendor = _parameter.Project.Vendor
        End Sub
    End Class

    ''' <summary>
    ''' 集中管理の接続先から、物件にない室外機への接続を外します。
    ''' </summary>
    Public Class ConnectSystemInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseInterchanger As IInterchanger)
            MyBase.New(baseInterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Settings)
            Dim central As CentralControllerEntity = settings.CentralControllerSetting
            ' All four controller collections are cleaned the same way.
            For Each controllers As ControllerSettingCollection In {central.CompliantSettings, central.CentralSettings, central.OnOffSettings, central.BmsSystemSettings}
                For Each controller As ControllerSettingEntity In controllers
                    ' The loop runs over a copy so that removing from the live collection inside
                    ' the loop does not disturb the enumeration.
                    For Each connect As ConnectSystemEntity In controller.ConnectSystemCollection.ToArray()
                        ' Only outdoor connections are checked. For example, a connection to
                        ' outdoor No 3 is removed when no outdoor setting 3 exists. Connections to
                        ' other unit types are always kept.
                        If connect.ConnectUnitType = ConnectUnitType.Outdoor AndAlso settings.OutdoorSettings.GetOutdoorSetting(connect.No) Is Nothing Then
                            controller.ConnectSystemCollection.Remove(connect)
                        End If
                    Next
                Next
            Next
        End Sub
    End Class
End Namespace
