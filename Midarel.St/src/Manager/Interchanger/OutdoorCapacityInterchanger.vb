' Fills in a capacity number for each outdoor setting whose CapacityNo is zero or below. Each one
' goes through an OutdoorDetails built from the setting, the whole settings and the configured
' equipment. Nothing happens when no equipment is configured.
Namespace Manager.Interchanger
Public Class OutdoorCapacityInterchanger : Inherits AbstractInterchanger

    Public Sub New(baseInterchanger As Interchanger.IInterchanger)
        MyBase.New(baseInterchanger)
    End Sub

    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        If Not Me.IsConfiguredEquipment(settings) Then
            Return
        End If
        Dim equipment As Midarel.Entity.EquipmentEntity = Me.GetEquipment(settings)
        For Each setting As Midarel.Entity.OutdoorSetting In settings.OutdoorSettings
            ' Positive capacity numbers are kept as they are.
            If setting.CapacityNo > 0 Then
                Continue For
            End If
            Dim outdoor As New Midarel.St.Entity.OutdoorDetails(setting, settings, equipment)
            outdoor.CapacityNo = outdoor.GetCapacityAsFarAsRequestable.No
        Next
    End Sub

End Class
End Namespace
