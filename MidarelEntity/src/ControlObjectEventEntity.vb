Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' 制御オブジェクトのCOVイベントの有効/無効
''' </summary>
Public Class ControlObjectEventEntity
    Implements ICloneable, IEquatable(Of ControlObjectEventEntity)

    <XmlAttribute(), DefaultValue(False)> Public Property ToOffNormal() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property ToFault() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property ToNormal() As Boolean

    Public Function Clone() As ControlObjectEventEntity
        Return DirectCast(Me.MemberwiseClone, ControlObjectEventEntity)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Me.Equals(TryCast(obj, ControlObjectEventEntity))
    End Function

    Public Overloads Function Equals(other As ControlObjectEventEntity) As Boolean Implements IEquatable(Of ControlObjectEventEntity).Equals
        Return other IsNot Nothing AndAlso _
            Me.ToOffNormal = other.ToOffNormal AndAlso _
            Me.ToFault = other.ToFault AndAlso _
            Me.ToNormal = other.ToNormal
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (If(Me.ToOffNormal, 1, 0) << 0) Or (If(Me.ToFault, 1, 0) << 1) Or (If(Me.ToNormal, 1, 0) << 2)
    End Function

End Class
