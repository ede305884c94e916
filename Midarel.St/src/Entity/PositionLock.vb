' Flag values for position locking; None is zero and All equals First Or Last, 1 Or 2 = 3.
Namespace Entity
    <Flags()>
    Public Enum PositionLock
        [None] = 0
        First = 1
        Last = 2
        All = 3
    End Enum
End Namespace
