' Turns a joint number into a display name whose prefix depends on the branch count. Numbering
' starts at StartNo.
Namespace Graphics
    Public Module JointNaming

        Private Const YJointFormat As String = "Y-{0}"
        Private Const FourHeaderFormat As String = "4H-{0}"
        Private Const EightHeaderFormat As String = "8H-{0}"

        ':Y継手番号の開始番号
        Private Const StartNo As Integer = 10000

        Public Function NewName(ByVal jointNo As Integer, ByVal branch As Integer) As String

            Select Case branch

                Case 2
                    ' Joint 10000 gives "Y-1". With branch 4, joint 10004 gives "4H-5".
                    Return String.Format(YJointFormat, jointNo - StartNo + 1)

                Case 4
                    Return String.Format(FourHeaderFormat, jointNo - StartNo + 1)

                Case 8
                    Return String.Format(EightHeaderFormat, jointNo - StartNo + 1)

                Case Else
                    ' Branch counts other than 2, 4 and 8 are rejected.
                    Throw New ArgumentException(String.Format("実装されていない分岐数です。{0}", branch), "branch")

            End Select

        End Function

    End Module

End Namespace
