' Friend enum of sales divisions, visible only in this assembly; New is zero.
Namespace Document.Block.Power
    Friend Enum SalesDivision
        [New]
        Old
        Other
    End Enum
End Namespace
