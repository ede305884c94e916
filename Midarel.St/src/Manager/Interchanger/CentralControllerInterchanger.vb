' Resets the central controller settings to a count of zero and an empty list, whatever they held
' before.
Namespace Manager.Interchanger
    Public Class CentralControllerInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            settings.CentralControllerSetting.CentralCount = 0
            settings.CentralControllerSetting.CentralSettings.Clear()
        End Sub
    End Class
End Namespace
