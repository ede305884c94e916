' An XML-serialized pair of a temperature threshold and a value, read from the attributes
' Temperature and Value. Ordering uses the temperature alone, while equality needs both fields to
' match. Sorting a DefrostCollection with this ordering puts thresholds in ascending order. In
' that order, GetValue's last-match scan returns the value for the highest threshold not above the
' requested temperature.
Namespace Entity
    Public Class DefrostEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable
        Implements IComparable(Of DefrostEntity)
        Implements IEquatable(Of DefrostEntity)

#Region " Temperatureプロパティ(Double) "
        Private _temperature As Double
        <System.Xml.Serialization.XmlAttribute("Temperature")> _
        Public Property Temperature() As Double
            Get
                Return _temperature
            End Get
            Set(ByVal Value As Double)
                _temperature = Value
            End Set
        End Property
#End Region

#Region " Valueプロパティ(Double) "
        Private _value As Double
        <System.Xml.Serialization.XmlAttribute("Value")> _
        Public Property Value() As Double
            Get
                Return _value
            End Get
            Set(ByVal Value As Double)
                _value = Value
            End Set
        End Property
#End Region

#Region " IComparable実装 "
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing, or an object of any other type, fails TypeOf and throws ArgumentException.
            If Not TypeOf obj Is DefrostEntity Then
                Throw New ArgumentException("obj")
            End If
            Return CompareTo(DirectCast(obj, DefrostEntity))
        End Function

        Public Function CompareTo(ByVal other As DefrostEntity) As Integer Implements IComparable(Of DefrostEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Two entries with the same temperature but different values compare as 0 and are
            ' still not Equal. Double.CompareTo places NaN before every other value.
            Return Me.Temperature.CompareTo(other.Temperature)
        End Function
#End Region

#Region " IEquatable実装 "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is DefrostEntity Then
                Return False
            End If
            Return Equals(DirectCast(obj, DefrostEntity))
        End Function

        Public Overloads Function Equals(ByVal other As DefrostEntity) As Boolean Implements IEquatable(Of DefrostEntity).Equals
            If other Is Nothing Then Return False
            ' And evaluates both sides, and Double.Equals counts NaN as equal to NaN.
            Return _
                Me.Temperature.Equals(other.Temperature) And _
                Me.Value.Equals(other.Value)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Entities that are Equal get equal hashes. Swapped pairs such as (1, 2) and (2, 1)
            ' collide but stay unequal.
            Return _
                Me.Temperature.GetHashCode Xor _
                Me.Value.GetHashCode
        End Function

        Public Overloads Shared Operator =(ByVal x As DefrostEntity, ByVal y As DefrostEntity) As Boolean
            ' Nothing equals only Nothing; a Nothing on the right alone reaches Equals, which
            ' returns False.
            If x Is Nothing Then Return y Is Nothing
            Return x.Equals(y)
        End Operator

        Public Overloads Shared Operator <>(ByVal x As DefrostEntity, ByVal y As DefrostEntity) As Boolean
            ' Defined through = so that the two operators always agree.
            Return Not (x = y)
        End Operator
#End Region

    End Class
End Namespace
