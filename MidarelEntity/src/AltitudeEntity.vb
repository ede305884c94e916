Imports VALRIVIA.Framework

''' <summary>
''' 高度による能力の補正係数 (0.001～1.000、既定は 1) です。
''' </summary>
Public Class AltitudeEntity
    Inherits AbstractEntity

    Public Property OutdoorCooling As Double = 1.0
    Public Property OutdoorHeating As Double = 1.0
    Public Property IndoorCooling As Double = 1.0
    Public Property IndoorHeating As Double = 1.0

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
