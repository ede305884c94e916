Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' 制御オブジェクトの限界値の有効/無効
''' </summary>
Public Class ControlObjectLimitEntity
    Implements ICloneable, IEquatable(Of ControlObjectLimitEntity)

    <XmlAttribute(), DefaultValue(False)> Public Property LowLimit() As Boolean
    <XmlAttribute(), DefaultValue(False)> Public Property HighLimit() As Boolean

    Public Function Clone() As ControlObjectLimitEntity
        Return DirectCast(Me.MemberwiseClone, ControlObjectLimitEntity)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Me.Equals(TryCast(obj, ControlObjectLimitEntity))
    End Function

    Public Overloads Function Equals(other As ControlObjectLimitEntity) As Boolean Implements IEquatable(Of ControlObjectLimitEntity).Equals
        Return other IsNot Nothing AndAlso _
            Me.LowLimit = other.LowLimit AndAlso _
            Me.HighLimit = other.HighLimit
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (If(Me.LowLimit, 1, 0) << 0) Or (If(Me.HighLimit, 1, 0) << 1)
    End Function

End Class
