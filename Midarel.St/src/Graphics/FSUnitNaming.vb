' Builds display names for FS units by numbering them from StartNo and choosing a prefix by branch
' count.
Namespace Graphics

    ''' <summary>
    ''' FS機器の命名ルール定義を扱うモジュールです。
    ''' </summary>
    Public Module FSUnitNaming

        ''' <summary>単口フォーマット</summary>
        Const SinglePortFormat As String = "FS-{0}"
        ''' <summary>多口4分岐用フォーマット</summary>
        Const MultiPortFourBranchFormat As String = "FS4-{0}"
        ''' <summary>多口6分岐用フォーマット</summary>
        Const MultiPortSixBranchFormat As String = "FS6-{0}"
        ''' <summary>開始番号</summary>
        Const StartNo As Integer = 1000

        ''' <summary>
        ''' 命名を行ないます。
        ''' </summary>
        ''' <param name="fsUnitNo">設備のユニーク番号</param>
        ''' <param name="branch">分岐数</param>
        ''' <returns>命名された名称</returns>
        Public Function NewName(ByVal fsUnitNo As Integer, ByVal branch As Integer) As String
            ' The number shown is fsUnitNo counted from StartNo as 1. For example, unit 1005 with
            ' branch 4 becomes FS4-6, and unit 1000 with branch 1 becomes FS-1.
            Select Case branch
                Case 1
                    Return String.Format(SinglePortFormat, fsUnitNo - StartNo + 1)
                Case 4
                    Return String.Format(MultiPortFourBranchFormat, fsUnitNo - StartNo + 1)
                Case 6
                    Return String.Format(MultiPortSixBranchFormat, fsUnitNo - StartNo + 1)
                Case Else
                    ' Branch counts other than 1, 4 and 6 raise an ArgumentException that names
                    ' the branch parameter.
                    Throw New ArgumentException(String.Format("実装されていない分岐数です。{0}", branch), "branch")
            End Select
        End Function

    End Module
End Namespace
