' Checks whether the indoor units wired to each FS unit can still be served by some FS model of
' the unit type of that FS unit's drawn outdoor unit. Settings and equipment are held for the
' rule's lifetime, and the MapRepository built from them is given to every connected group the
' rule creates. Checks flow from all FS unit settings, to one setting wrapped as FSUnitDetails, to
' one detail. Each check counts the group's connected indoor units, totals their main power, and
' asks the equipment for a model that fits both. IsAddableIndoor makes the same check with one
' candidate indoor unit added.
Imports Midarel.St.Entity

Namespace Connects.Rules

    ''' <summary>
    ''' The rule reads settings and equipment and never changes them; all results come from model
    ''' lookups on the equipment.
    ''' </summary>
    Public Class FSUnitConnectingRule

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _map As St.Controller.MapRepository

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _map = New St.Controller.MapRepository(_settings, _equipment)
        End Sub

        ''' <summary>
        ''' 接続持続USの存在判定を行います。
        ''' </summary>
        Public Function IsSustainableConnection() As FSUnitConnectingResult
            ' Settings are checked in collection order and the first non-OK result is returned at
            ' once, so later problems go unreported; an empty collection gives OK.
            For Each fsUnitSetting As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                Dim state As FSUnitConnectingResult = IsSustainableConnection(fsUnitSetting)
                If state <> FSUnitConnectingResult.OK Then
                    Return state
                End If
            Next
            Return FSUnitConnectingResult.OK
        End Function

        Public Function IsSustainableConnection(ByVal fsUnitSetting As Midarel.Entity.FSUnitSetting) As FSUnitConnectingResult
            Dim fsUnitDetail As New St.Entity.FSUnitDetails(fsUnitSetting, _equipment)
            Return IsSustainableConnection(fsUnitDetail)
        End Function

        Public Function IsSustainableConnection(ByVal fsUnitDetail As St.Entity.FSUnitDetails) As FSUnitConnectingResult
            Dim unitType As UnitTypes = GetUnitType(fsUnitDetail)
            ' An outdoor unit type that cannot take FS units gives Changing before any count or
            ' capacity lookup is made.
            If Not unitType.IsConnectableFSUnit Then Return FSUnitConnectingResult.Changing
            Dim fsUnitGroup As St.Entity.FSUnitConnectedGroup = New St.Entity.FSUnitConnectedGroup(fsUnitDetail, _map)
            If Not ExistsSelectable(unitType, fsUnitGroup) Then
                ' The separate limits are checked only when no model fits both together. Count is
                ' checked first, so TooMany wins over ExceedCapacity. If each limit alone is met
                ' by some model, the result is ExceedCapacity.
                If TooManyConnectionCount(unitType, fsUnitGroup) Then Return FSUnitConnectingResult.TooMany
                Return FSUnitConnectingResult.ExceedCapacity
            End If
            Return FSUnitConnectingResult.OK
        End Function

        ''' <summary>
        ''' True when some model fits the group's current count plus one and its total main power
        ''' plus the target's MainPower.
        ''' </summary>
        Public Function IsAddableIndoor(ByVal fsUnitDetail As St.Entity.FSUnitDetails, ByVal addTarget As St.Entity.IndoorDetails) As Boolean
            Dim unitType As UnitTypes = GetUnitType(fsUnitDetail)
            Dim fsUnitGroup As New St.Entity.FSUnitConnectedGroup(fsUnitDetail, _map)
            Dim result As Boolean = ExistsSelectable(unitType, fsUnitGroup, addTarget)
            Return result
        End Function

        Private Function GetUnitType(ByVal fsUnit As St.Entity.FSUnitDetails) As UnitTypes
            ' The unit type comes from the outdoor setting found by the FS unit's
            ' DrawOutdoorUnitNo, not from the FS unit itself.
            Dim outdoor As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(fsUnit.DrawOutdoorUnitNo)
            Return outdoor.UnitType
        End Function

        Private Function ExistsSelectable(ByVal unitType As UnitTypes, ByVal fsUnitGroup As St.Entity.FSUnitConnectedGroup) As Boolean
            Return ExistsSelectable(unitType, fsUnitGroup, Nothing)
        End Function

        Private Function ExistsSelectable(ByVal unitType As UnitTypes, ByVal fsUnitGroup As St.Entity.FSUnitConnectedGroup, ByVal addTarget As St.Entity.IndoorDetails) As Boolean
            ' A Nothing target adds zero units and zero power, so the two-argument overload checks
            ' the group as it stands; for example, 3 connected units totalling 7.5 plus a target
            ' of 2.2 asks for a model taking 4 units and 9.7.
            Dim addTargetIndoorCount As Integer = If(addTarget Is Nothing, 0, 1)
            Dim addTargetMainPower As Double = If(addTarget Is Nothing, 0, addTarget.MainPower)
            Dim model As Midarel.Entity.FSModel = _equipment.GetFSModel( _
                unitType, _
                fsUnitGroup.GetConnectedIndoorCount + addTargetIndoorCount, _
                fsUnitGroup.GetTotalMainPower + addTargetMainPower)
            If model Is Nothing Then Return False
            Return True
        End Function

        Private Function TooManyConnectionCount(ByVal unitType As UnitTypes, ByVal fsUnitGroup As St.Entity.FSUnitConnectedGroup) As Boolean
            ' Only the unit count is tested here; Nothing means no model of this type accepts that
            ' many units.
            Dim model As Midarel.Entity.FSModel = _equipment.GetFSModelByConnectionCount(unitType, fsUnitGroup.GetConnectedIndoorCount)
            If model Is Nothing Then Return True
            Return False
        End Function

        Private Function ExceedGroupCapacity(ByVal unitType As UnitTypes, ByVal fsUnitGroup As St.Entity.FSUnitConnectedGroup) As Boolean
            Dim model As Midarel.Entity.FSModel = _equipment.GetFSModelByMainPower(unitType, fsUnitGroup.GetTotalMainPower)
            If model Is Nothing Then Return True
            Return False
        End Function
    End Class
End Namespace
