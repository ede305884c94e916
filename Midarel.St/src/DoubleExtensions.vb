' Two Double extensions: ToDecimal uses Convert.ToDecimal, which throws OverflowException outside
' Decimal's range, and Saturate passes the value and both bounds to NumberUtils.Saturate.
Imports Midarel.Common.Util

Public Module DoubleExtensions

    <System.Runtime.CompilerServices.Extension> _
    Public Function ToDecimal(ByVal baseValue As Double) As Decimal

        Return Convert.ToDecimal(baseValue)

    End Function

    <System.Runtime.CompilerServices.Extension> _
    Public Function Saturate(baseValue As Double, minimum As Double, maximum As Double) As Double
        Return NumberUtils.Saturate(baseValue, minimum, maximum)
    End Function

End Module
