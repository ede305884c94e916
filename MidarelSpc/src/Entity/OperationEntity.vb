' One weekday's operating hours, as a list of hour numbers. TemperatureTable reads hours 1 to 24
' from it. IsOperatable is true once any hour is listed. Equality and hash both depend on the
' weekday and on the hours in their listed order. The = and <> operators route through Equals and
' treat Nothing on either side.
Imports VALRIVIA.Framework
Imports System.Xml.Serialization

Namespace Entity

    Public Class OperationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of OperationEntity), IEquatable(Of OperationEntity)

        Private _weekday As System.DayOfWeek
        Private _hours As List(Of Integer)

        Public Property Weekday() As System.DayOfWeek
            Get
                Return _weekday
            End Get
            Set(ByVal value As System.DayOfWeek)
                _weekday = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only, so XmlSerializer fills the existing list in place from its Hour items.
        ''' </summary>
        <XmlArrayItem("Hour", GetType(Integer))> _
        Public ReadOnly Property Hours() As List(Of Integer)
            Get
                Return _hours
            End Get
        End Property

        Public ReadOnly Property IsOperatable() As Boolean
            Get
                Return _hours.Count <> 0
            End Get
        End Property

        Public Sub New()
            _hours = New List(Of Integer)
        End Sub

        Public Shadows Function Clone() As OperationEntity
            Return CType(ShallowClone(), OperationEntity)
        End Function

#Region "IComparable メンバ"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is OperationEntity = False Then Throw New System.ArgumentException("obj")
            Return CompareTo(CType(obj, OperationEntity))
        End Function

        Public Function CompareTo(ByVal other As OperationEntity) As Integer Implements System.IComparable(Of OperationEntity).CompareTo
            If other Is Nothing Then Throw New System.ArgumentNullException("other")
        End Function

#End Region

#Region "IEquatable(Of OperationEntity) メンバ"

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OperationEntity = False Then Return False
            Return Equals(CType(obj, OperationEntity))
        End Function

        Public Overloads Function Equals(ByVal other As OperationEntity) As Boolean Implements System.IEquatable(Of OperationEntity).Equals
            If other Is Nothing Then
                Return False
            Else
                ' SequenceEqual is order-sensitive: {8,9} and {9,8} are not equal.
                Return Weekday.Equals(other.Weekday) AndAlso Hours.SequenceEqual(other.Hours)
            End If
        End Function

        ''' <summary>
        ''' Shift-and-xor over the hours in order. For example, Hours {8,9} gives 8, then 16 Xor 9 =
        ''' 25, and for Monday (1) the result is 25 Xor 1 = 24.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Dim h As Integer = 0
            For Each hour As Integer In Hours
                h = (h << 1) Xor hour
            Next
            Return Weekday.GetHashCode Xor h
        End Function

        Public Shared Overloads Operator =(ByVal x As OperationEntity, ByVal y As OperationEntity) As Boolean
            ' Nothing equals only Nothing; otherwise Equals handles a Nothing y by returning
            ' False.
            If Object.ReferenceEquals(x, Nothing) Then Return Object.ReferenceEquals(y, Nothing)
            Return x.Equals(y)
        End Operator

        Public Shared Overloads Operator <>(ByVal x As OperationEntity, ByVal y As OperationEntity) As Boolean
            Return Not x = y
        End Operator

#End Region

    End Class
End Namespace
