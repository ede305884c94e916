Imports System.Xml.Serialization

''' <summary>
''' 制御入力 (No. 順に並ぶ)
''' </summary>
Public Class ControlInputEntity
    Implements ICloneable, IComparable, IComparable(Of ControlInputEntity)

    <XmlAttribute()> Public Property No() As Integer

    <XmlAttribute()> Public Property Name() As String = String.Empty

    Public Function Clone() As ControlInputEntity
        Return DirectCast(Me.MemberwiseClone, ControlInputEntity)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.CompareTo(TryCast(obj, ControlInputEntity))
    End Function

    Public Function CompareTo(other As ControlInputEntity) As Integer Implements IComparable(Of ControlInputEntity).CompareTo
        If other Is Nothing Then Throw New ArgumentNullException("other")
        Return Me.No.CompareTo(other.No)
    End Function

End Class
