' Corrects each accessory of every indoor: the key text HighEfficiencyFiler becomes
' HighEfficiencyFilter, and TBC- becomes TCB- in the value.
Imports MIDAREL.Entity
Imports Midarel.St.Extensions

Namespace Manager.Interchanger
    Public Class OptionalAccessoryInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            Dim updateIndoors As IEnumerable(Of IndoorSetting) = settings.ZoneSetting.GetIndoorList()
            updateIndoors.SelectMany(Function(x) x.Accessories).Iterate(Sub(a) FixAccessorySetting(a))
        End Sub

        Private Sub FixAccessorySetting(ByVal target As KeyValueEntity)
            ' Running it again changes nothing, because neither replacement text contains its
            ' search text.
            If (target.Key.Contains("HighEfficiencyFiler")) Then target.Key = target.Key.Replace("HighEfficiencyFiler", "HighEfficiencyFilter")
            target.Value = target.Value.Replace("TBC-", "TCB-")
        End Sub
    End Class
End Namespace
