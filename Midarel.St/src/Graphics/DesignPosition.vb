' Mutable grid position with Column and Row beside MaxColumn and MaxRow, copied on assignment as a
' structure.
Namespace Graphics
    Public Structure DesignPosition
        Public Column As Integer
        Public Row As Integer
        Public MaxColumn As Integer
        Public MaxRow As Integer
    End Structure
End Namespace
