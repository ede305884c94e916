' Defines two-unit value entities for capacity, weight, length, power and temperature, plus typed
' collections for diameter, weight, length, power and temperature entries that SpecificationEntity
' groups together. Every entity here follows one pattern. Value equality runs over both of its
' Double fields through Double.Equals. The hash XORs the two field hashes. The = and <> operators
' accept Nothing on either side. The CompareTo overloads reject Nothing or a different type. Each
' collection only fixes the element type of GenericCollection and forwards its constructor.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Validation
Imports Midarel.St.Entity


#Region " CapacityNotationEntity "

#Region " CapacityNotationEntity(""能力データエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Holds one capacity figure in two units, Kw and Btu. The two fields are set separately, and
    ''' nothing here keeps them consistent with each other.
    ''' </summary>
    Public Class CapacityNotationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of CapacityNotationEntity), IEquatable(Of CapacityNotationEntity)

#Region " フィールド"

        ''' <summary>
        ''' Both fields start at 0.0, the language default, because the constructor sets nothing.
        ''' </summary>
        Private _kw As Double
        Private _btu As Double

#End Region

#Region " プロパティ"

        Public Property Kw() As Double
            Get
                Return Me._kw
            End Get
            Set(ByVal value As Double)
                Me._kw = value
            End Set
        End Property

        Public Property Btu() As Double
            Get
                Return Me._btu
            End Get
            Set(ByVal value As Double)
                Me._btu = value
            End Set
        End Property
#End Region

#Region " コンストラクタ"
        Public Sub New()

        End Sub

#End Region

#Region " IComparable, IComparable(Of CapacityNotationEntity) の実装"

        ''' <summary>
        ''' Any argument that is not a CapacityNotationEntity, Nothing included, gives
        ''' ArgumentException before the typed overload is called.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is CapacityNotationEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, CapacityNotationEntity))
        End Function

        ''' <summary>
        ''' Nothing is rejected with ArgumentNullException before any comparison happens.
        ''' </summary>
        Public Function CompareTo(ByVal other As CapacityNotationEntity) As Integer Implements IComparable(Of CapacityNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
        End Function

#End Region

#Region " IEquatable(Of CapacityNotationEntity) の実装"

        ''' <summary>
        ''' A different type or Nothing gives False instead of throwing, unlike CompareTo.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is CapacityNotationEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, CapacityNotationEntity))
        End Function

        ''' <summary>
        ''' Two entities are equal when both unit values match. Passing Nothing gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As CapacityNotationEntity) As Boolean Implements IEquatable(Of CapacityNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Double.Equals treats NaN as equal to NaN, unlike the = operator. The
            ' non-short-circuit And always evaluates both fields.
            Return _
                Me.Kw.Equals(other.Kw) And _
                Me.Btu.Equals(other.Btu)
        End Function

        ''' <summary>
        ''' Equal entities hash alike because the same two fields are used. If Kw and Btu hold the
        ''' same value, their hashes cancel to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Kw.GetHashCode Xor _
                Me.Btu.GetHashCode
        End Function

        ''' <summary>
        ''' Nothing against Nothing is True, and Nothing against an instance is False. Otherwise
        ''' equality is by value through Equals.
        ''' </summary>
        Public Shared Operator =(ByVal x As CapacityNotationEntity, ByVal y As CapacityNotationEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' Defined as the exact negation of =, so the two operators always agree, including for
        ''' Nothing.
        ''' </summary>
        Public Shared Operator <>(ByVal x As CapacityNotationEntity, ByVal y As CapacityNotationEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class
End Namespace
#End Region

#End Region

#Region " DiameterNotationCollection "

#Region " DiameterNotationCollection(Collection形式)"
Namespace Entity
    ''' <summary>
    ''' Typed list of DiameterNotationEntity items held by SpecificationEntity.Diameter.
    ''' </summary>
    Public Class DiameterNotationCollection
        Inherits GenericCollection(Of DiameterNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
#End Region

#End Region

#Region " GravityNotationCollection "

#Region " GravityNotationCollection(Collection形式) "
Namespace Entity
    ''' <summary>
    ''' Typed list of GravityNotationEntity items held by SpecificationEntity.Gravity.
    ''' </summary>
    Public Class GravityNotationCollection
        Inherits GenericCollection(Of GravityNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

    End Class
End Namespace
#End Region

#End Region

#Region " GravityNotationEntity "

#Region " GravityNotationEntity(""重さデータエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Holds one weight figure in two units, Kg and Lbs, each set on its own. Both start at 0.0.
    ''' </summary>
    Public Class GravityNotationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of GravityNotationEntity), IEquatable(Of GravityNotationEntity)

#Region " フィールド"

        Private _kg As Double
        Private _lbs As Double

#End Region

#Region " プロパティ"

        ''' <summary>
        ''' Stored as given. Lbs is not derived from it, so a caller that changes one has to set the
        ''' other.
        ''' </summary>
        Public Property Kg() As Double
            Get
                Return Me._kg
            End Get
            Set(ByVal value As Double)
                Me._kg = value
            End Set
        End Property

        ''' <summary>重さ</summary>
        Public Property Lbs() As Double
            Get
                Return Me._lbs
            End Get
            Set(ByVal value As Double)
                Me._lbs = value
            End Set
        End Property
#End Region

#Region " コンストラクタ"
        Public Sub New()

        End Sub

#End Region

#Region " IComparable, IComparable(Of GravityNotationEntity) の実装"

        ''' <summary>
        ''' Anything other than a GravityNotationEntity, including Nothing, is refused with
        ''' ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is GravityNotationEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, GravityNotationEntity))
        End Function

        ''' <summary>
        ''' Nothing is rejected with ArgumentNullException before any comparison.
        ''' </summary>
        Public Function CompareTo(ByVal other As GravityNotationEntity) As Integer Implements IComparable(Of GravityNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
        End Function

#End Region

#Region " IEquatable(Of GravityNotationEntity) の実装"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is GravityNotationEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, GravityNotationEntity))
        End Function

        ''' <summary>
        ''' Both Kg and Lbs must match under Double.Equals, so NaN equals NaN here. Passing Nothing
        ''' gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As GravityNotationEntity) As Boolean Implements IEquatable(Of GravityNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            Return _
                Me.Kg.Equals(other.Kg) And _
                Me.Lbs.Equals(other.Lbs)
        End Function

        ''' <summary>
        ''' XOR of the two field hashes, which stays consistent with Equals. Example: Kg and Lbs
        ''' both 2.0 hash to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Kg.GetHashCode Xor _
                Me.Lbs.GetHashCode
        End Function

        ''' <summary>
        ''' Handles Nothing on either side before calling Equals, so Nothing = Nothing is True and
        ''' never throws.
        ''' </summary>
        Public Shared Operator =(ByVal x As GravityNotationEntity, ByVal y As GravityNotationEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As GravityNotationEntity, ByVal y As GravityNotationEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
#End Region

#End Region

#Region " LengthNotationCollection "

#Region " LengthNotationCollection(Collection形式)"
Namespace Entity
    ''' <summary>
    ''' Typed list of LengthNotationEntity items held by SpecificationEntity.Length.
    ''' </summary>
    Public Class LengthNotationCollection
        Inherits GenericCollection(Of LengthNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
#End Region

#End Region

#Region " LengthNotationEntity "

#Region " LengthNotationEntity(""長さデータエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Holds one length in two units, Meter and Feet, which are stored separately. Both start at
    ''' 0.0.
    ''' </summary>
    Public Class LengthNotationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of LengthNotationEntity), IEquatable(Of LengthNotationEntity)

#Region " フィールド"

        ''' <summary>
        ''' Neither field is converted from the other. The stored pair is only as consistent as the
        ''' values the caller assigns.
        ''' </summary>
        Private _meter As Double
        Private _feet As Double

#End Region

#Region " プロパティ"

        Public Property Meter() As Double
            Get
                Return Me._meter
            End Get
            Set(ByVal value As Double)
                Me._meter = value
            End Set
        End Property

        Public Property Feet() As Double
            Get
                Return Me._feet
            End Get
            Set(ByVal value As Double)
                Me._feet = value
            End Set
        End Property
#End Region

#Region " コンストラクタ"
        Public Sub New()

        End Sub

#End Region

#Region " IComparable, IComparable(Of LengthNotationEntity) の実装"

        ''' <summary>
        ''' The untyped overload accepts only a LengthNotationEntity. Anything else, including
        ''' Nothing, gives ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is LengthNotationEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, LengthNotationEntity))
        End Function

        ''' <summary>
        ''' Nothing is rejected with ArgumentNullException before any comparison.
        ''' </summary>
        Public Function CompareTo(ByVal other As LengthNotationEntity) As Integer Implements IComparable(Of LengthNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
        End Function

#End Region

#Region " IEquatable(Of LengthNotationEntity) の実装"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is LengthNotationEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, LengthNotationEntity))
        End Function

        ''' <summary>
        ''' Meter and Feet must both match under Double.Equals. Comparing with Nothing gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As LengthNotationEntity) As Boolean Implements IEquatable(Of LengthNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            Return _
                Me.Meter.Equals(other.Meter) And _
                Me.Feet.Equals(other.Feet)
        End Function

        ''' <summary>
        ''' Hashes the same two fields that Equals compares. If Meter and Feet hold the same value,
        ''' the result is 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Meter.GetHashCode Xor _
                Me.Feet.GetHashCode
        End Function

        ''' <summary>
        ''' Nothing on both sides counts as equal, and Nothing on one side as unequal. Instances
        ''' compare by value.
        ''' </summary>
        Public Shared Operator =(ByVal x As LengthNotationEntity, ByVal y As LengthNotationEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As LengthNotationEntity, ByVal y As LengthNotationEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
#End Region

#End Region

#Region " PowerNotationCollection "

#Region " PowerNotationCollection(Collection形式) "

Namespace Entity
    ''' <summary>
    ''' Typed list of PowerNotationEntity items held by SpecificationEntity.Power.
    ''' </summary>
    Public Class PowerNotationCollection
        Inherits GenericCollection(Of PowerNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace

#End Region

#End Region

#Region " PowerNotationEntity "

#Region " PowerNotationEntity(""動力データエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Holds one power figure in two units, Horsepower and ton, each set on its own. Both start at
    ''' 0.0.
    ''' </summary>
    Public Class PowerNotationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of PowerNotationEntity), IEquatable(Of PowerNotationEntity)

#Region " フィールド"

        Private _horsepower As Double
        Private _ton As Double

#End Region

#Region " プロパティ"

        Public Property Horsepower() As Double
            Get
                Return Me._horsepower
            End Get
            Set(ByVal value As Double)
                Me._horsepower = value
            End Set
        End Property

        ''' <summary>
        ''' The lowercase name is the public property name, and Equals and GetHashCode read it under
        ''' that name.
        ''' </summary>
        Public Property ton() As Double
            Get
                Return Me._ton
            End Get
            Set(ByVal value As Double)
                Me._ton = value
            End Set
        End Property
#End Region

#Region " コンストラクタ"
        Public Sub New()

        End Sub

#End Region

#Region " IComparable, IComparable(Of PowerNotationEntity) の実装"

        ''' <summary>
        ''' Rejects any argument that is not a PowerNotationEntity, Nothing included, with
        ''' ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is PowerNotationEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, PowerNotationEntity))
        End Function

        ''' <summary>
        ''' Nothing is rejected with ArgumentNullException before any comparison.
        ''' </summary>
        Public Function CompareTo(ByVal other As PowerNotationEntity) As Integer Implements IComparable(Of PowerNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
        End Function

#End Region

#Region " IEquatable(Of PowerNotationEntity) の実装"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is PowerNotationEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, PowerNotationEntity))
        End Function

        ''' <summary>
        ''' Horsepower and ton must both match under Double.Equals, so NaN equals NaN. Passing
        ''' Nothing gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As PowerNotationEntity) As Boolean Implements IEquatable(Of PowerNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            Return _
                Me.Horsepower.Equals(other.Horsepower) And _
                Me.ton.Equals(other.ton)
        End Function

        ''' <summary>
        ''' XOR of both field hashes, consistent with Equals. Equal Horsepower and ton values cancel
        ''' to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Horsepower.GetHashCode Xor _
                Me.ton.GetHashCode
        End Function

        ''' <summary>
        ''' Null-aware equality: two Nothings are equal, and one Nothing makes the result False.
        ''' Otherwise it uses Equals.
        ''' </summary>
        Public Shared Operator =(ByVal x As PowerNotationEntity, ByVal y As PowerNotationEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As PowerNotationEntity, ByVal y As PowerNotationEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class
End Namespace
#End Region

#End Region

#Region " TemperatureNotationCollection "

#Region " Tempelature(Collection形式)"
Namespace Entity
    ''' <summary>
    ''' Typed list of TemperatureNotationEntity items held by SpecificationEntity.Temperature.
    ''' </summary>
    Public Class TemperatureNotationCollection
        Inherits GenericCollection(Of TemperatureNotationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
#End Region

#End Region

#Region " TemperatureNotationEntity "

#Region " TemperatureNotationEntity(""温度データエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Holds one temperature in two scales, Celsius and Fahrenheit. Each is stored as assigned,
    ''' with no conversion between them. Both start at 0.0.
    ''' </summary>
    Public Class TemperatureNotationEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of TemperatureNotationEntity), IEquatable(Of TemperatureNotationEntity)

#Region " フィールド"

        Private _celsius As Double
        Private _fahrenheit As Double

#End Region

#Region " プロパティ"

        Public Property Celsius() As Double
            Get
                Return Me._celsius
            End Get
            Set(ByVal value As Double)
                Me._celsius = value
            End Set
        End Property

        Public Property Fahrenheit() As Double
            Get
                Return Me._fahrenheit
            End Get
            Set(ByVal value As Double)
                Me._fahrenheit = value
            End Set
        End Property
#End Region

#Region " コンストラクタ"
        Public Sub New()

        End Sub

#End Region

#Region " IComparable, IComparable(Of TemperatureNotationEntity) の実装"

        ''' <summary>
        ''' Accepts only a TemperatureNotationEntity. Any other object, or Nothing, gives
        ''' ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is TemperatureNotationEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, TemperatureNotationEntity))
        End Function

        ''' <summary>
        ''' Nothing is rejected with ArgumentNullException before any comparison.
        ''' </summary>
        Public Function CompareTo(ByVal other As TemperatureNotationEntity) As Integer Implements IComparable(Of TemperatureNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
        End Function

#End Region

#Region " IEquatable(Of TemperatureNotationEntity) の実装"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is TemperatureNotationEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, TemperatureNotationEntity))
        End Function

        ''' <summary>
        ''' Equal only when both scale values match under Double.Equals. Example: 0 and 32 equals 0
        ''' and 32, but not 0 and 0. Passing Nothing gives False.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As TemperatureNotationEntity) As Boolean Implements IEquatable(Of TemperatureNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            Return _
                Me.Celsius.Equals(other.Celsius) And _
                Me.Fahrenheit.Equals(other.Fahrenheit)
        End Function

        ''' <summary>
        ''' Hashes the same two fields that Equals compares. A pair such as -40 and -40 XORs to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Celsius.GetHashCode Xor _
                Me.Fahrenheit.GetHashCode
        End Function

        ''' <summary>
        ''' Two Nothings are equal, and one Nothing is unequal. Otherwise equality is by value
        ''' through Equals.
        ''' </summary>
        Public Shared Operator =(ByVal x As TemperatureNotationEntity, ByVal y As TemperatureNotationEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' The exact negation of =, so the two operators never disagree, including for Nothing.
        ''' </summary>
        Public Shared Operator <>(ByVal x As TemperatureNotationEntity, ByVal y As TemperatureNotationEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
#End Region

#End Region
