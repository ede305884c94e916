Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' 制御オブジェクトのステータスフラグ
''' </summary>
Public Class ControlObjectStatusEntity
    Implements ICloneable, IEquatable(Of ControlObjectStatusEntity)

    <XmlAttribute(), DefaultValue(False)> Public Property InAlarm() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property Fault() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property Overridden() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property OutOfService() As Boolean

    Public Function Clone() As ControlObjectStatusEntity
        Return DirectCast(Me.MemberwiseClone, ControlObjectStatusEntity)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Me.Equals(TryCast(obj, ControlObjectStatusEntity))
    End Function

    Public Overloads Function Equals(other As ControlObjectStatusEntity) As Boolean Implements IEquatable(Of ControlObjectStatusEntity).Equals
        Return other IsNot Nothing AndAlso _
            Me.InAlarm = other.InAlarm AndAlso _
            Me.Fault = other.Fault AndAlso _
            Me.Overridden = other.Overridden AndAlso _
            Me.OutOfService = other.OutOfService
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (If(Me.InAlarm, 1, 0) << 0) Or (If(Me.Fault, 1, 0) << 1) Or (If(Me.Overridden, 1, 0) << 2) Or (If(Me.OutOfService, 1, 0) << 3)
    End Function

End Class
