''' <summary>
''' All is zero and therefore the default value.
''' </summary>
Public Enum JointDeleteCase
    All
    Upper
    Lower
    ''' <summary>上側 (先頭の分岐) と下側 (最後の分岐) の別名</summary>
    FirstBranchDetele = Upper
    LastBranchDelete = Lower
End Enum
