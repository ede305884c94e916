''' <summary>
''' <see cref="ServerTypes"></see>.NETの拡張メソッドを定義します
''' </summary>
''' <remarks></remarks>
Public Module ServerTypesExtensions

    <Runtime.CompilerServices.Extension()>
    Public Function IsSTBNSeries(self As ServerTypes) As Boolean
        ' True only for the five listed members; every other value, including any not named here,
        ' falls to Case Else and gives False.
        Select Case self
            Case ServerTypes.STBN1A, ServerTypes.FTBN1A,
                 ServerTypes.STBN2A, ServerTypes.FTBN2A,
                 ServerTypes.OCSTBN1DM
                Return True
            Case Else
                Return False
        End Select
    End Function

End Module
