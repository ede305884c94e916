Imports VALRIVIA.Framework

''' <summary>
''' 高度 (m) の設計条件です。
''' </summary>
Public Class AltitudeEntity
    Inherits AbstractEntity

    Public Property OutdoorCooling As Double
    Public Property OutdoorHeating As Double
    Public Property IndoorCooling As Double
    Public Property IndoorHeating As Double

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As AltitudeEntity = TryCast(obj, AltitudeEntity)
        If other Is Nothing Then Return False
        Return Me.OutdoorCooling = other.OutdoorCooling AndAlso Me.OutdoorHeating = other.OutdoorHeating AndAlso _
               Me.IndoorCooling = other.IndoorCooling AndAlso Me.IndoorHeating = other.IndoorHeating
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.OutdoorCooling.GetHashCode() Xor Me.IndoorCooling.GetHashCode()
    End Function

End Class
