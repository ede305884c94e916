Namespace Global.Midarel.St
''' <summary>
''' This enum lacks FlagsAttribute, so NumberUtils.GetFlags and HasFrag throw ArgumentException for
''' it.
''' </summary>
Public Enum OptionalAccessory

    ''' <summary>
    ''' None sits below the first member, so it stays distinct from CeilingPanel, which takes 0.
    ''' </summary>
    None = -1

    ''' <summary>
    ''' Each later member is one more than the one above, so FSUnitExtensionCable is 28; the values
    ''' are not powers of two.
    ''' </summary>
    CeilingPanel = 0
    SpacerForHeightAdjustment
    FreshAirChamber
    FreshAirInletBox
    AirDischargeDirectionKit
    AuxiliaryFreshAirFlange
    DrainPumpKit
    ElbowPipingKit
    FilterChamber
    FrontAirDischargeUnit
    SpigotShapedFlange
    LongLifeFilterKit
    LongLifeFilter
    HighEfficiencyFilter65
    HighEfficiencyFilter90
    FanGuard
    OptionConnectingKit
    OccupancySensor
    ElectricalHeater
    PlenumChamber
    FilterBox
    FourToTwoConversionKit
    CN32ONIndoorUnit
    CN60ONIndoorUnit
    CN61ONIndoorUnit
    CN70ONIndoorUnit
    CN73ONIndoorUnit
    CN80ONIndoorUnit
    FSUnitExtensionCable

End Enum
End Namespace
