Imports Midarel.St

Public Class RangeTests
    ' Temperature and capacity checks test values against a closed range: a value on a bound is within.
    <Fact>
    Public Sub BoundsAreWithinAndOutsideIsNot()
        Dim range As New Range(-5, 43)
        Assert.True(range.Within(-5))
        Assert.True(range.Within(43))
        Assert.False(range.Within(43.1))
        Assert.False(range.Within(Double.NaN))
    End Sub
End Class
