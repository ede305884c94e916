' Builds display names for pipe joints from a joint number and a branch count.
Namespace Graphics
    Public Class JointNamer

        Private Const YJointFormat As String = "Y-{0}"
        Private Const YJointBranch As Integer = 2
        Private Const FourHeaderFormat As String = "4H-{0}"
        Private Const FourHeaderBranch As Integer = 4
        Private Const EightHeaderFormat As String = "8H-{0}"
        Private Const EightHeaderBranch As Integer = 8
        Private Const StartNo As Integer = 10000

        ''' <summary>
        ''' Numbering is shifted by StartNo so that the first joint is 1. Joint 10000 with 4
        ''' branches gives 4H-1, and 10012 with 2 gives Y-13. Any branch count other than 2, 4 or 8
        ''' throws ArgumentException.
        ''' </summary>
        Public Shared Function GetNewName(ByVal jointNo As Integer, ByVal branch As Integer) As String
            Select Case branch
                Case YJointBranch
                    Return String.Format(YJointFormat, jointNo - StartNo + 1)
                Case FourHeaderBranch
                    Return String.Format(FourHeaderFormat, jointNo - StartNo + 1)
                Case EightHeaderBranch
                    Return String.Format(EightHeaderFormat, jointNo - StartNo + 1)
                Case Else
                    Throw New ArgumentException(String.Format("実装されていない分岐数です。{0}", branch), "branch")
            End Select
        End Function
    End Class
End Namespace
