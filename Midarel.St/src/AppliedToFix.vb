''' <summary>
''' Lists None plus the pipe length and height-difference kinds, numbered 0 to 6.
''' </summary>
Public Enum AppliedToFix
    None
    Actual
    Equivalent
    HeightDiff
    OutdoorEquivalent
    OutdoorHeightDiff
    IndoorHeightDiff
End Enum
