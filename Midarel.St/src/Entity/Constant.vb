' Shared constants: branch counts for joint, header, single-port and multi-port branches, pipe
' counts per pipe type, and two priority key strings.
Namespace Entity
    Public Module Constant
        Public Const CompareDigit As Integer = 2

        Public Const YJointBranch As Integer = 2
        ''' <summary>
        ''' FourHeaderBranch and MultiPortFourBranch are both 4, so a bare value cannot tell them
        ''' apart.
        ''' </summary>
        Public Const FourHeaderBranch As Integer = 4
        Public Const EightHeaderBranch As Integer = 8
        Public Const SinglePortBranch As Integer = 1
        Public Const MultiPortFourBranch As Integer = 4
        Public Const MultiPortSixBranch As Integer = 6

        Public Const StandardPipeCount As Integer = 2
        Public Const FlexTypePipeCount As Integer = 3

        Public Const PrioritySinglePhaseSelectionKey As String = "SinglePhaseSelection"
        Public Const PriorityThailandKey As String = "Thailand"
    End Module
End Namespace
