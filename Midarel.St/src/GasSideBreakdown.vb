'3管式（冷媒分岐）冷媒管分岐方式
Public Enum GasSideBreakdown
    ''' <summary>
    ''' Gas side splits into suction only, or discharge and suction.
    ''' </summary>
    SuctionOnly
    DischargeAndSuction
End Enum
