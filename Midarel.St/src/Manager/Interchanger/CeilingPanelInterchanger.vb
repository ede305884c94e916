Imports MIDAREL.Entity

Namespace Manager.Interchanger
    ''' <summary>
    ''' Normalises the ceiling panel accessory of each indoor unit, turning "0" into an empty
    ''' string. Any other value, including one that is already empty, is kept.
    ''' </summary>
    Public Class CeilingPanelInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList(True)
                ' The lookup key is the text that OptionalAccessory.CeilingPanel.ToString() gives,
                ' which is the enum member name.
                Dim ceilingPanel As KeyValueEntity = indoor.Accessories.GetKeyValueEntity(OptionalAccessory.CeilingPanel.ToString())
                If ceilingPanel Is Nothing Then Continue For
                ' "0" is normalised to an empty string. Indoor units with no ceiling panel entry
                ' are skipped.
                If (ceilingPanel.Value = "0") Then ceilingPanel.Value = String.Empty
            Next
        End Sub
    End Class
End Namespace
