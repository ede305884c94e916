' Works out starting values for the high heating flag and the outdoor unit type that the
' temperature rule, built from the current settings and equipment, will accept.
' GetUsableCapacities lists the first outdoor capacity of each usable unit type. Both public
' methods test these candidates with TemperatureLocalRule.IsChangeableCapacity and throw
' InvalidOperationException when none passes. GetInitialUnitType calls GetInitialHighHeating
' first, so the unit type is chosen under a heating mode already known to work.
Imports Midarel.St.Connects.Rules
Imports Midarel.St.TemperatureSourceCondition
Imports Midarel.St.Manager

Namespace Entity

  ''' <summary>
  ''' 初回条件計算用
  ''' </summary>
  Public Class InitializeHelper

    ''' <summary>
    ''' 初期の推奨 High Heating の値を取得する
    ''' </summary>
    ''' <param name="settings"></param>
    ''' <param name="equipment"></param>
    ''' <returns>使用する場合 True</returns>
    Public Shared Function GetInitialHighHeating(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity) As Boolean
      Dim temperatureRule As TemperatureLocalRule = TemperatureLocalRule.Create(settings, equipment)
      ' The configured high heating setting is tried first and its opposite second, so the
      ' configured value is kept whenever any unit can run with it.
      Dim highHeatingModes As Boolean() = {settings.OptionSetting.Condition.Outdoor.UseHighHeatingMode, Not settings.OptionSetting.Condition.Outdoor.UseHighHeatingMode}
      ' SelectMany pairs each mode with every usable capacity in mode-major order, and
      ' FirstOrDefault stops at the first pair the rule accepts. For example, with the option True
      ' and capacities A and B, the order is (True,A), (True,B), (False,A), (False,B).
      Dim highHeatingPower = highHeatingModes _
                                .SelectMany(Function(highHeating) GetUsableCapacities(equipment), Function(highHeating, type) New With {highHeating, type}) _
                                .FirstOrDefault(Function(p) temperatureRule.IsChangeableCapacity(p.type, p.highHeating).IsMatch)
      '現在の温度で使用可能なユニットが選択できない場合
      If highHeatingPower Is Nothing Then
        Throw New InvalidOperationException("現在の温度で設定できる High Heating の値が見つかりませんでした。")
      End If
      Return highHeatingPower.highHeating
    End Function

    ''' <summary>
    ''' 初期の推奨 UnitType を取得する
    ''' </summary>
    ''' <param name="settings"></param>
    ''' <param name="equipment"></param>
    ''' <returns></returns>
    Public Shared Function GetInitialUnitType(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity) As UnitTypes
      Dim temperatureRule As TemperatureLocalRule = TemperatureLocalRule.Create(settings, equipment)
      Dim highHeating As Boolean = GetInitialHighHeating(settings, equipment)
      ' The candidates come in the same order as in GetInitialHighHeating, so the result is the
      ' first usable unit type that works under the chosen heating mode.
      Dim type As Midarel.Entity.OutdoorCapacity = GetUsableCapacities(equipment).FirstOrDefault(Function(p) temperatureRule.IsChangeableCapacity(p, highHeating).IsMatch)
      '現在の温度で使用可能なユニットが選択できない場合
      If type Is Nothing Then
        Throw New InvalidOperationException("現在の温度で設定できるユニット種別が見つかりませんでした。")
      End If
      Return type.UnitType
    End Function

    Private Shared Function GetUnitTypesDefault(settings As Midarel.Entity.Settings) As DefaultsUnitTypeCollection
      Dim manager As New TemperatureDefaultsManager
      Return manager.GetDefault(Create(settings)).UnitTypes
    End Function

    Private Shared Iterator Function GetUsableCapacities(equipment As Midarel.Entity.EquipmentEntity) As IEnumerable(Of Midarel.Entity.OutdoorCapacity)
      ' Unit kinds are cast to UnitTypes through their No value, so No must line up with the enum
      ' values.
      For Each unitType In UnitManager.Instance.GetUsableUnitCollection(equipment) _
                                          .Select(Function(kind) CType(kind.No, UnitTypes))
        Dim type = equipment.GetOutdoorCapacityCollection(unitType).FirstOrDefault
        ' Unit types with no outdoor capacity are skipped rather than yielded as Nothing, so
        ' callers never receive a null candidate.
        If type IsNot Nothing Then Yield type
      Next
    End Function

  End Class
End Namespace
