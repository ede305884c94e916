Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' キーと値の組です。
''' </summary>
Public Class KeyValueEntity
    Inherits AbstractEntity
    Implements IEquatable(Of KeyValueEntity)

    ''' <summary>キー</summary>
    <XmlAttribute()> Public Property Key() As String = String.Empty

    ''' <summary>値</summary>
    <XmlAttribute()> Public Property Value() As String = String.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal key As String, ByVal value As String)
        ' Stores both strings as given, so passing Nothing replaces the empty-string defaults.
        Me.Key = key
        Me.Value = value
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As KeyValueEntity
        Return DirectCast(Me.ShallowClone, KeyValueEntity)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' TryCast gives Nothing for other types, and the typed overload returns False for Nothing.
        Return Me.Equals(TryCast(obj, KeyValueEntity))
    End Function

    ''' <summary>
    ''' キーと値がともに等しいかどうかを返します。
    ''' </summary>
    Public Overloads Function Equals(ByVal other As KeyValueEntity) As Boolean Implements IEquatable(Of KeyValueEntity).Equals
        If other Is Nothing Then Return False
        ' String.Equals is ordinal and case-sensitive and treats two Nothing values as equal, so
        ' Key "a" does not equal Key "A".
        Return String.Equals(Me.Key, other.Key) AndAlso String.Equals(Me.Value, other.Value)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' A Nothing part hashes as 0. An equal Key and Value, such as both "x", cancel to 0 under
        ' Xor.
        Return If(Me.Key Is Nothing, 0, Me.Key.GetHashCode()) Xor If(Me.Value Is Nothing, 0, Me.Value.GetHashCode())
    End Function

    Public Shared Operator =(ByVal left As KeyValueEntity, ByVal right As KeyValueEntity) As Boolean
        ' Two Nothing operands are equal, and a Nothing left equals only a Nothing right;
        ' otherwise Equals decides, and it returns False for a Nothing right.
        If left Is Nothing Then Return right Is Nothing
        Return left.Equals(right)
    End Operator

    Public Shared Operator <>(ByVal left As KeyValueEntity, ByVal right As KeyValueEntity) As Boolean
        ' Defined as the negation of =, so the two operators never disagree.
        Return Not left = right
    End Operator

End Class
