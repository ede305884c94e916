' Removes zone children, joints and FS units whose DrawOutdoorUnitNo matches no outdoor setting's
' No. All returns True on an empty sequence, so with no outdoor settings every item is removed.
Imports MIDAREL.Entity

Namespace Manager.Interchanger
    Public Class DrawOutdoorNotFoundUnitInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            ' Each direct child of the zone is cast to IndoorSetting, so any other child type
            ' makes DirectCast throw.
            settings.ZoneSetting.Children.RemoveIf(Function(c As ZoneComponent) As Boolean
                                                       Return settings.OutdoorSettings.All(Function(o) o.No <> DirectCast(c, IndoorSetting).DrawOutdoorUnitNo)
                                                   End Function)
            settings.JointSettings.RemoveIf(Function(j As JointSetting) As Boolean
                                                Return settings.OutdoorSettings.All(Function(o) o.No <> j.DrawOutdoorUnitNo)
                                            End Function)
            settings.FSUnitSettings.RemoveIf(Function(fs As FSUnitSetting) As Boolean
                                                 Return settings.OutdoorSettings.All(Function(o) o.No <> fs.DrawOutdoorUnitNo)
                                             End Function)
        End Sub
    End Class
End Namespace
