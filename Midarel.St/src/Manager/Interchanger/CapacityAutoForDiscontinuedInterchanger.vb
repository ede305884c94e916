' For each outdoor setting whose capacity is marked discontinued in the equipment given at
' construction, clears the priority flag and its keys. The capacity is looked up by unit type and
' capacity number.
Imports MIDAREL.Entity

Namespace Manager.Interchanger
    Public Class CapacityAutoForDiscontinuedInterchanger : Inherits AbstractInterchanger
        Private ReadOnly _equipment As EquipmentEntity

        Public Sub New(ByVal baseinterchanger As IInterchanger, ByVal equipment As EquipmentEntity)
            MyBase.New(baseinterchanger)
            _equipment = equipment
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            For Each outdoor As OutdoorSetting In settings.OutdoorSettings
                If _equipment.GetOutdoorCapacity(outdoor.UnitType, outdoor.CapacityNo).IsDiscontinued Then
                    outdoor.PrioritySet = False
                    outdoor.PriorityKeys.Clear()
                End If
            Next
        End Sub
    End Class
End Namespace
