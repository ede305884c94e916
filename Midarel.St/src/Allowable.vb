''' <summary>
''' Numbers the allowable limits. Lengths run from 1 to 13 and heights from 21 to 30. The
''' horsepower, capacity, height, ratio and DxIFRA limits take 31 to 64. Implicit members count on
''' from the last value set, so HeightInOutCenter is 30 and LengthMaxRealNewFSUnit is 46. The
''' explicit 47 to 59 then carry on the same run without overlap, and 14 to 20 stay unused.
''' Inserting a member inside an implicit run shifts every value after it, up to the next explicit
''' one.
''' </summary>
Public Enum Allowable
    LengthTotalExtension = 1
    LengthFurthestActual
    LengthFurthestEquivalent
    LengthFurthestBranching
    LengthFurthestOutdoor
    LengthMaxMainPipe
    LengthMaxOutdoor
    LengthMaxIndoor
    LengthMaxRealOldFSUnit
    LengthMaxEquivalentFSUnit
    LengthMaxRealHeaderFSUnit
    LengthMaxEquivalentBranching
    LengthMaxActualMainPipe

    HeightInOutUpper = 21
    HeightInOutLower
    HeightInIn
    HeightInInUpper
    HeightInInLower

    HeightOutOut
    HeightOutOutUpper
    HeightOutOutLower

    HeightFSUnitGroup
    HeightInOutCenter

    HorsepowerFirstHeaderMinimum = 31
    HorsepowerFirstHeaderMaximum
    HorsepowerHeaderBranchMaximum
    HorsepowerHeaderTotalMaximum

    CapacityHeaderTotalMaximum
    CapacityHeaderBranchMaximum

    DistrustHeight

    LengthMinFSUnit
    ConnectedHwmHeightInIn
    ConnectedHwmHeightInInUpper
    ConnectedHwmHeightInInLower
    HeightHwmHwm
    HeightInHwm
    HeightInHwmUpper
    HeightInHwmLower
    LengthMaxRealNewFSUnit
    MainPowerMultiPortAutoConnecting = 47
    HeightBetweenIndoorExceedsLimit = 48
    TotalPipeLengthFourBranchFSUnit = 49
    TotalPipeLengthSixBranchFSUnit = 50
    SinglePortConnectiongLimit = 51
    MinimumRecommendedRatio = 52
    MinimumStandardRatio = 53
    MinimumContactAgent = 54
    MaximumContactAgent = 55
    HeightMultiportFSUnit = 56
    BoundaryDxIFRACapacityConnectWithOther = 57
    MinimumOnlySameDxIFRACapacity = 58
    MaximumOnlySameDxIFRACapacity = 59
    BoundaryDxIFRACapacityOneByOne
    LengthMinActualMainPipe
    BoundaryCapacityAllowableForDxIFRA
    LengthMinEquivalentMainPipe
    LengthMinFurthestActual
End Enum
