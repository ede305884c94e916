Imports VALRIVIA.Framework

''' <summary>
''' 風速ごとの能力係数 (%) です。Rated は定格能力、Sensible は顕熱能力に掛けます。
''' </summary>
Public Class FanSpeedFactor
    Inherits AbstractEntity

    Public Property HighRated As Double?
    Public Property HighSensible As Double?
    Public Property MediumRated As Double?
    Public Property MediumSensible As Double?
    Public Property LowRated As Double?
    Public Property LowSensible As Double?

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As FanSpeedFactor = TryCast(obj, FanSpeedFactor)
        If other Is Nothing Then Return False
        ' Value equality over all six factors; Nullable.Equals treats two unset values as equal
        ' and an unset value as different from any set one, including 0.
        Return Nullable.Equals(Me.HighRated, other.HighRated) AndAlso Nullable.Equals(Me.HighSensible, other.HighSensible) AndAlso _
               Nullable.Equals(Me.MediumRated, other.MediumRated) AndAlso Nullable.Equals(Me.MediumSensible, other.MediumSensible) AndAlso _
               Nullable.Equals(Me.LowRated, other.LowRated) AndAlso Nullable.Equals(Me.LowSensible, other.LowSensible)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes only HighRated and LowRated, both of which Equals compares, so equal objects
        ' share a hash; an unset factor hashes as 0, and equal High and Low values cancel to 0
        ' under Xor.
        Return Me.HighRated.GetHashCode() Xor Me.LowRated.GetHashCode()
    End Function

End Class
