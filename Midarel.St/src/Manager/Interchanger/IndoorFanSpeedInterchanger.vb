' Sets FanSpeed to Middle2 for each indoor whose value is not a defined FanSpeedType member.
' Enum.IsDefined matches exact numeric values, so every defined speed is left unchanged.
Imports MIDAREL.Entity
Imports Midarel.St.Extensions

Namespace Manager.Interchanger
    Public Class IndoorFanSpeedInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            Dim updateIndoors As IEnumerable(Of IndoorSetting) = settings.ZoneSetting.GetIndoorList().Where(Function(indoor) Not [Enum].IsDefined(GetType(FanSpeedType), indoor.FanSpeed))
            updateIndoors.Iterate(Sub(indoor) indoor.FanSpeed = FanSpeedType.Middle2)
        End Sub
    End Class
End Namespace
