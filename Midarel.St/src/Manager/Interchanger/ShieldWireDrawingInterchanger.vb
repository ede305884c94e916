' Passes the frame options to ShieldWireDrawingInterchangerHelper, so a missing shield wire
' drawing flag gets its initial value.
Namespace Manager.Interchanger
Public Class ShieldWireDrawingInterchanger : Inherits AbstractInterchanger

    Public Sub New(baseinterchanger As IInterchanger)
        MyBase.New(baseinterchanger)
    End Sub

    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        ShieldWireDrawingInterchangerHelper.FixOutputSetting(settings.OptionSetting.Frame)
    End Sub
End Class
End Namespace
