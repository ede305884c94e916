''' <summary>
''' All is zero and therefore the default value.
''' </summary>
Public Enum JointDeleteCase
    All
    Upper
    Lower
End Enum
