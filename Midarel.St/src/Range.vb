''' <summary>
''' Holds a closed interval of doubles. Within is inclusive at both ends: with Minimum 2 and Maximum
''' 5, both 2 and 5 pass while 5.1 fails. A range whose Minimum exceeds its Maximum accepts nothing.
''' </summary>
Public Structure Range
    Public Minimum As Double
    Public Maximum As Double

    Public Sub New(ByVal minimum As Double, ByVal maximum As Double)
        Me.Minimum = minimum
        Me.Maximum = maximum
    End Sub

    Public Function Within(target As Double) As Boolean
        Return Within(target, Minimum, Maximum)
    End Function

    Public Shared Function Within(target As Double, minimum As Double, maximum As Double) As Boolean
        Return minimum <= target AndAlso target <= maximum
    End Function

End Structure
