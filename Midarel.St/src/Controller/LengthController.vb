' Rewrites equivalent pipe lengths in the shared settings as the matching actual length times one
' factor, but only when the equivalent-factor option is checked. Reset walks the outdoor units
' (main pipe plus the T-shape and outdoor segments), the zone's indoor units, joints, FS units and
' dummy entities in turn, scaling each value through Recalculate. Results are written straight
' onto the entities held by the settings passed to the constructor.
Namespace Controller
    Public Class LengthController

        Private _settings As Midarel.Entity.Settings

        Public Sub New(ByVal settings As Midarel.Entity.Settings)
            _settings = settings
        End Sub

        Public Sub Reset()
            ' With the option off the method does nothing, so the equivalent lengths already
            ' stored stay unchanged.
            If _settings.OptionSetting.Specify.EquivalentFactorCheck Then
                ' The factor is read once and applied to every group below.
                Dim factor = _settings.OptionSetting.Specify.EquivalentFactor

                '^ocƒ
                For Each os As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                    os.EquivalentMainPipeLength = Recalculate(os.ActualMainPipeLength, factor)
                    os.TShapeLA.Equivalent = Recalculate(os.TShapeLA.Actual, factor)
                    os.TShapeLB.Equivalent = Recalculate(os.TShapeLB.Actual, factor)
                    os.OutdoorLa.Equivalent = Recalculate(os.OutdoorLa.Actual, factor)
                    os.OutdoorLb.Equivalent = Recalculate(os.OutdoorLb.Actual, factor)
                    os.OutdoorLc.Equivalent = Recalculate(os.OutdoorLc.Actual, factor)
                    os.OutdoorLd.Equivalent = Recalculate(os.OutdoorLd.Actual, factor)
                Next

                '\ɒnȌā؊iACŗ@iACΉƓ
                For Each indoor In _settings.ZoneSetting.GetIndoorList()
                    ' Each indoor unit has two separate lengths, one toward its branch and one
                    ' toward the outdoor unit, and each is scaled from its own actual value.
                    indoor.EquivalentToBranchLength = Recalculate(indoor.ActualToBranchLength, factor)
                    indoor.EquivalentToOutdoorLength = Recalculate(indoor.ActualToOutdoorLength, factor)
                Next

                '[Wah
                For Each js As Midarel.Entity.JointSetting In _settings.JointSettings
                    js.EquivalentPipeLength = Recalculate(js.ActualPipeLength, factor)
                Next

                'tBgjbgah
                For Each fu As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                    fu.EquivalentPipeLength = Recalculate(fu.ActualPipeLength, factor)
                Next

                'Dummy
                For Each dum As Midarel.Entity.DummyEntity In _settings.DummyCollection
                    dum.EquivalentPipeLength = Recalculate(dum.ActualPipeLength, factor)
                Next

            End If
        End Sub

        ''' <summary>
        ''' Plain linear scaling: an actual length of 12.5 with a factor of 1.2 gives 15.0, and a
        ''' factor of 0 sets the equivalent length to 0.
        ''' </summary>
        Private Function Recalculate(ByVal actual As Double, ByVal factor As Double) As Double
            Return actual * factor
        End Function
    End Class
End Namespace
