' When the view unit is kW, divides each indoor's cooling, sensible and heating capacity by 1000,
' so 5600 becomes 5.6. Each further Fix call divides again.
Imports MIDAREL.Entity

Namespace Manager.Interchanger
    Public Class CapacityUnitInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            If (settings.OptionSetting.View.CapacityUnit <> CapacityUnits.kW) Then Return
            For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList(True)
                indoor.CoolingCapacity /= 1000
                indoor.SensibleCapacity /= 1000
                indoor.HeatingCapacity /= 1000
            Next
        End Sub
    End Class
End Namespace
