Imports System.Runtime.CompilerServices

Namespace Entity
    ''' <summary>
    ''' 接続室内機の高低差 (室外機を 0 とし、室内機が上なら正、下なら負) から室外機の位置と
    ''' 高低差の最大・最小を求めます。
    ''' The maximum is the difference farthest from the outdoor unit; the minimum is the one farthest
    ''' from that maximum, so the two always span every connected indoor.
    ''' </summary>
    Public Module OutdoorDetailsHelper

        ''' <summary>
        ''' 室内機がすべて下 (または同じ高さ) なら上段、すべて上なら下段、上下にあれば中段。
        ''' 室内機がなければ上段です (許容値は上段・中段・下段のいずれかで引かれます)。
        ''' </summary>
        <Extension()>
        Public Function GetOutdoorUnitPosition(ByVal heightDiffs As IEnumerable(Of Double)) As UnitPosition
            ' The sequence is read into an array once so that both Any tests see the same values.
            Dim values = heightDiffs.ToArray()
            Dim anyUpper As Boolean = values.Any(Function(h) h > 0)
            Dim anyLower As Boolean = values.Any(Function(h) h < 0)
            ' A difference of exactly 0 counts as neither above nor below. For example, {3, -2}
            ' gives Center, {3, 0} gives Lower, {-1, 0} gives Upper, and an empty list gives
            ' Upper.
            If anyUpper AndAlso anyLower Then Return UnitPosition.Center
            Return If(anyUpper, UnitPosition.Lower, UnitPosition.Upper)
        End Function

        Public Function GetConnectedMaxHeightDiff(ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting), ByVal position As UnitPosition) As Double
            Dim values = indoors.Select(Function(indoor) indoor.HeightDiff).ToArray()
            ' Returning 0 for no indoors keeps Max and Min from throwing on an empty array.
            If values.Length = 0 Then Return 0
            Dim highest As Double = values.Max()
            Dim lowest As Double = values.Min()
            Select Case position
                Case UnitPosition.Upper
                    Return lowest
                Case UnitPosition.Lower
                    Return highest
                Case Else
                    ' Center picks the side with the larger magnitude, and a tie goes to highest.
                    ' For example, {5, -8} gives -8.
                    Return If(Math.Abs(lowest) > Math.Abs(highest), lowest, highest)
            End Select
        End Function

        Public Function GetConnectedMinHeightDiff(ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting), ByVal position As UnitPosition) As Double
            Dim values = indoors.Select(Function(indoor) indoor.HeightDiff).ToArray()
            If values.Length = 0 Then Return 0
            ' This takes the extreme opposite the maximum. A negative maximum gives the highest
            ' value, and otherwise the lowest. For example, {5, -8} at Center has maximum -8, so
            ' the result is 5. Upper with {-3, -1} has maximum -3, so the result is -1.
            Return If(GetConnectedMaxHeightDiff(indoors, position) < 0, values.Max(), values.Min())
        End Function

        Public Function GetConnectedMaxHeightDiffAbsolute(ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting), ByVal position As UnitPosition) As Double
            ' The sign is dropped, so callers of the absolute forms cannot tell above from below.
            Return Math.Abs(GetConnectedMaxHeightDiff(indoors, position))
        End Function

        Public Function GetConnectedMinHeightDiffAbsolute(ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting), ByVal position As UnitPosition) As Double
            Return Math.Abs(GetConnectedMinHeightDiff(indoors, position))
        End Function
    End Module
End Namespace
