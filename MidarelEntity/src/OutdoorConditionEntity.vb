Imports VALRIVIA.Framework

''' <summary>
''' 室外機の設計条件です。
''' </summary>
Public Class OutdoorConditionEntity
    Inherits AbstractEntity

    ''' <summary>冷房乾球温度</summary>
    Public Property CoolingDry As Double?
    ''' <summary>暖房湿球温度</summary>
    Public Property HeatingWet As Double?
    ''' <summary>高暖房モードを使う</summary>
    Public Property UseHighHeatingMode As Boolean

    ''' <summary>
    ''' Holds the outdoor design temperatures and the high-heating flag, with value equality over
    ''' all three fields; two instances with both temperatures unset and the same flag compare
    ''' equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As OutdoorConditionEntity = TryCast(obj, OutdoorConditionEntity)
        If other Is Nothing Then Return False
        Return Nullable.Equals(Me.CoolingDry, other.CoolingDry) AndAlso Nullable.Equals(Me.HeatingWet, other.HeatingWet) AndAlso _
               Me.UseHighHeatingMode = other.UseHighHeatingMode
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' UseHighHeatingMode is left out, which only adds collisions; unset temperatures hash as
        ' 0, and equal values cancel out, e.g. 27 and 27 give 0.
        Return Me.CoolingDry.GetHashCode() Xor Me.HeatingWet.GetHashCode()
    End Function

End Class
