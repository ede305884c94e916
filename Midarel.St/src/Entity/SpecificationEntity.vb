' Keeps the unit data for specifications, finds the display mark for a unit enum value, and totals
' pipe quantities by pipe size. SpecificationEntity holds seven notation collections, one for each
' kind of quantity. PhysicalUnitEntity holds seven UnitMarkCollection lists of name/mark pairs and
' sends an enum key to the list that matches its type. UnitMarkCollection finds a mark by binary
' search on the name, and UnitMarkEntity compares by Name alone, so PhysicalUnitEntity.Sort has to
' run after the lists are filled and before GetMark is called. TotalPipeDictionary adds gas,
' liquid and discharge amounts into one TotalPipeEntity per size, and that entity formats its
' totals through Breakdown.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Validation
Imports Midarel.St.Entity


#Region " SpecificationEntity"

#Region " SpecificationEntity(""諸元データエンティティ "") "
Namespace Entity
    ''' <summary>
    ''' Groups one notation collection per kind of quantity (temperature, diameter, weight,
    ''' capacity, caloric, length, power) so they can be passed around and handled as one entity.
    ''' </summary>
    Public Class SpecificationEntity
        Inherits AbstractEntity

        ''' <summary>
        ''' Each field holds its collection object directly, and the constructor creates all seven,
        ''' so a new instance never exposes Nothing.
        ''' </summary>
        Private _temperature As TemperatureNotationCollection
        Private _diameter As DiameterNotationCollection
        Private _gravity As GravityNotationCollection
        Private _capacity As CapacityNotationCollection
        Private _caloric As CaloricNotationCollection
        Private _length As LengthNotationCollection
        Private _power As PowerNotationCollection

        ''' <summary>
        ''' The setter replaces the whole collection object rather than copying items into it. A
        ''' caller that assigns Nothing makes the getter return Nothing from then on.
        ''' </summary>
        Public Property Temperature() As TemperatureNotationCollection
            Get
                Return _temperature
            End Get
            Set(ByVal value As TemperatureNotationCollection)
                _temperature = value
            End Set
        End Property

        Public Property Diameter() As DiameterNotationCollection
            Get
                Return _diameter
            End Get
            Set(ByVal value As DiameterNotationCollection)
                _diameter = value
            End Set
        End Property

        Public Property Gravity() As GravityNotationCollection
            Get
                Return _gravity
            End Get
            Set(ByVal value As GravityNotationCollection)
                _gravity = value
            End Set
        End Property

        Public Property Capacity() As CapacityNotationCollection
            Get
                Return _capacity
            End Get
            Set(ByVal value As CapacityNotationCollection)
                _capacity = value
            End Set
        End Property

        Public Property Caloric() As CaloricNotationCollection
            Get
                Return _caloric
            End Get
            Set(ByVal value As CaloricNotationCollection)
                _caloric = value
            End Set
        End Property

        Public Property Length() As LengthNotationCollection
            Get
                Return _length
            End Get
            Set(ByVal value As LengthNotationCollection)
                _length = value
            End Set
        End Property

        Public Property Power() As PowerNotationCollection
            Get
                Return _power
            End Get
            Set(ByVal value As PowerNotationCollection)
                _power = value
            End Set
        End Property

        ''' <summary>
        ''' Gives every collection an empty instance up front, so a caller can add items through the
        ''' getters without first assigning a collection.
        ''' </summary>
        Public Sub New()

            ' 
            ' _temperature
            ' 
            Me._temperature = New TemperatureNotationCollection()

            ' 
            ' _diameter
            ' 
            Me._diameter = New DiameterNotationCollection()

            ' 
            ' _gravity
            ' 
            Me._gravity = New GravityNotationCollection()

            ' 
            ' _capacity
            ' 
            Me._capacity = New CapacityNotationCollection()

            ' 
            ' _caloric
            ' 
            Me._caloric = New CaloricNotationCollection()

            ' 
            ' _length
            ' 
            Me._length = New LengthNotationCollection()

            ' 
            ' _power
            ' 
            Me._power = New PowerNotationCollection()

        End Sub
    End Class
End Namespace
#End Region

#End Region

#Region " UnitMarkCollection "

#Region " UnitMarkCollection(""単位記号コレクション"") "
Namespace Entity
    ''' <summary>
    ''' Name/mark list for one kind of unit. Lookups depend on the items being sorted by Name, which
    ''' PhysicalUnitEntity.Sort does.
    ''' </summary>
    Public Class UnitMarkCollection
        Inherits GenericCollection(Of UnitMarkEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the mark stored for a unit name, or String.Empty when no entry has that name. An
        ''' empty result cannot tell "not found" apart from an entry whose mark is empty.
        ''' </summary>
        Public Function GetMark(ByVal name As String) As String
            ' The probe entity carries only the name. UnitMarkEntity.CompareTo looks at Name
            ' alone, so the search matches a stored entry whatever its Mark. If the list is not
            ' sorted by Name, the search can miss entries that are present.
            Dim index As Integer = Me.BinarySearch(New UnitMarkEntity() With {.Name = name})
            ' A negative index is treated as "not found", so an unknown name gives an empty string
            ' instead of an exception.
            If index < 0 Then
                Return String.Empty
            Else
                Return Me.Item(index).Mark
            End If
        End Function

    End Class
End Namespace
#End Region

#End Region

#Region " UnitMarkEntity "

#Region " UnitMarkEntity(""単位記号エンティティ "") "
Namespace Entity

    ''' <summary>単位記号エンティティ</summary>
    ''' <remarks></remarks>
    Public Class UnitMarkEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of UnitMarkEntity), IEquatable(Of UnitMarkEntity)

#Region " フィールド"

        Private _name As String
        Private _mark As String

#End Region

#Region " プロパティ"

        ''' <summary>
        ''' The name acts as the lookup key. CompareTo, Equals and GetHashCode all read it, so it
        ''' must not be set to Nothing.
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>記号</summary>
        Public Property Mark() As String
            Get
                Return _mark
            End Get
            Set(ByVal value As String)
                _mark = value
            End Set
        End Property

#End Region

#Region " コンストラクタ"

        ''' <summary>コンストラクタ．</summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Starting both strings as empty instead of Nothing keeps CompareTo, Equals and
            ' GetHashCode from dereferencing Nothing on a new instance.
            Me._name = String.Empty
            Me._mark = String.Empty
        End Sub

#End Region

#Region " IComparable, IComparable(Of UnitMarkEntity) の実装"

        ''' <summary>
        ''' Non-generic form used by untyped sorting and searching. Anything that is not a
        ''' UnitMarkEntity, including Nothing, is rejected with ArgumentException before the typed
        ''' overload runs.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            If Not (TypeOf obj Is UnitMarkEntity) Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, UnitMarkEntity))
        End Function

        ''' <summary>
        ''' Orders entries by Name only and ignores Mark. This is the order both Sort and the binary
        ''' search in GetMark rely on.
        ''' </summary>
        Public Function CompareTo(ByVal other As UnitMarkEntity) As Integer Implements IComparable(Of UnitMarkEntity).CompareTo

            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Uses String.CompareTo, which is culture-sensitive, so the sort order and the search
            ' order match only when both use the same comparison.
            Return Me.Name.CompareTo(other.Name)
            
        End Function

#End Region

#Region " IEquatable(Of UnitMarkEntity) の実装"

        ''' <summary>
        ''' A non-UnitMarkEntity or Nothing gives False instead of an exception, unlike CompareTo.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is UnitMarkEntity) Then
                Return False
            End If

            Return Me.Equals(CType(obj, UnitMarkEntity))
        End Function

        ''' <summary>
        ''' Equality needs both Name and Mark to match, while ordering uses only Name. Two entries
        ''' can therefore compare as 0 and still not be equal.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As UnitMarkEntity) As Boolean Implements IEquatable(Of UnitMarkEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' The non-short-circuit And evaluates both comparisons. Either field being Nothing on
            ' this instance throws.
            Return Me.Name.Equals(other.Name) And Me.Mark.Equals(other.Mark)
        End Function

        ''' <summary>
        ''' Hashes the same two fields that Equals compares, so equal entries hash alike. If Name
        ''' and Mark hold the same text, their hashes cancel to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return Me.Name.GetHashCode Xor Me.Mark.GetHashCode
        End Function

        ''' <summary>
        ''' Two Nothing operands are equal, and Nothing against an instance is unequal. Otherwise
        ''' the result comes from value Equals, not reference identity.
        ''' </summary>
        Public Shared Operator =(ByVal x As UnitMarkEntity, ByVal y As UnitMarkEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As UnitMarkEntity, ByVal y As UnitMarkEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
#End Region


#End Region

#Region " PhysicalUnitEntity "

#Region " PhysicalUnitEntity(""物理単位エンティティ"") "
Namespace Entity
    ''' <summary>
    ''' Holds the mark lists for each unit kind and sends a unit enum value to the right list.
    ''' </summary>
    Public Class PhysicalUnitEntity
        Inherits AbstractEntity


        ''' <summary>
        ''' One list per kind of unit. The enum type of a lookup key selects the field.
        ''' </summary>
        Private _tempelature As UnitMarkCollection
        Private _diameter As UnitMarkCollection

        Private _gravity As UnitMarkCollection


        Private _capacity As UnitMarkCollection

        Private _caloric As UnitMarkCollection


        Private _length As UnitMarkCollection

        Private _power As UnitMarkCollection


        ''' <summary>
        ''' The attribute names UnitMarkEntity as the item type when XmlSerializer writes or reads
        ''' this list. The property is read-only, so the constructor's instance is the only list it
        ''' ever exposes.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Temperature() As UnitMarkCollection
            Get
                Return Me._tempelature
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Diameter() As UnitMarkCollection
            Get
                Return Me._diameter
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Gravity() As UnitMarkCollection
            Get
                Return Me._gravity
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Capacity() As UnitMarkCollection
            Get
                Return Me._capacity
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Caloric() As UnitMarkCollection
            Get
                Return Me._caloric
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Length() As UnitMarkCollection
            Get
                Return Me._length
            End Get
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(UnitMarkEntity))> _
        Public ReadOnly Property Power() As UnitMarkCollection
            Get
                Return Me._power
            End Get
        End Property

        ''' <summary>
        ''' Creates all seven lists, so the read-only properties are never Nothing and items can be
        ''' added to them straight away.
        ''' </summary>
        Public Sub New()
            Me._tempelature = New UnitMarkCollection
            Me._diameter = New UnitMarkCollection
            Me._gravity = New UnitMarkCollection
            Me._capacity = New UnitMarkCollection
            Me._caloric = New UnitMarkCollection
            Me._length = New UnitMarkCollection
            Me._power = New UnitMarkCollection
        End Sub

        ''' <summary>
        ''' The enum member's name, from key.ToString, is the Name looked up in the list chosen by
        ''' the enum's type. The checks run in a fixed order and the first match returns.
        ''' </summary>
        Public Function GetMark(ByVal key As [Enum]) As String
            ' Example: a TemperatureUnits value is looked up by its member name in the Temperature
            ' list only, even if the same name exists in another list.
            If TypeOf key Is Midarel.TemperatureUnits Then Return Me.Temperature.GetMark(key.ToString)
            If TypeOf key Is Midarel.DiameterUnits Then Return Me.Diameter.GetMark(key.ToString)
            If TypeOf key Is Midarel.GravityUnits Then Return Me.Gravity.GetMark(key.ToString)
            If TypeOf key Is Midarel.CapacityUnits Then Return Me.Capacity.GetMark(key.ToString)
            If TypeOf key Is Midarel.CaloricUnits Then Return Me.Caloric.GetMark(key.ToString)
            If TypeOf key Is Midarel.LengthUnits Then Return Me.Length.GetMark(key.ToString)
            If TypeOf key Is Midarel.PowerUnits Then Return Me.Power.GetMark(key.ToString)
            ' Reached for an enum type not listed above, and for a key of Nothing, since TypeOf
            ' Nothing Is T is False. Both give an empty string.
            Return String.Empty
        End Function

        ''' <summary>
        ''' Sorts each list by Name through UnitMarkEntity.CompareTo. Call this after loading the
        ''' lists and before GetMark, because GetMark uses binary search.
        ''' </summary>
        Public Sub Sort()
            Me._tempelature.Sort()
            Me._diameter.Sort()
            Me._gravity.Sort()
            Me._capacity.Sort()
            Me._caloric.Sort()
            Me._length.Sort()
            Me._power.Sort()
        End Sub
    End Class
End Namespace
#End Region

#End Region

#Region " TotalPipeEntity "

#Region " TotalPipeEntity(""配管サイズエンティティ "") "

Namespace Entity
    ''' <summary>
    ''' Adds pipe quantities into one TotalPipeEntity per size, keyed by the exact Double value of
    ''' the size.
    ''' </summary>
    Public Class TotalPipeDictionary

        ''' <summary>
        ''' Keys are compared by exact Double equality, so sizes that differ only by rounding become
        ''' separate entries.
        ''' </summary>
        Private _dictionary As Generic.Dictionary(Of Double, TotalPipeEntity)

        ''' <summary>
        ''' Never throws on an unknown size. It returns the stored entity, or a new zero-valued
        ''' entity carrying that size.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal size As Double) As TotalPipeEntity
            Get
                If Me._dictionary.ContainsKey(size) Then
                    Return Me._dictionary(size)
                Else
                    ' The fallback entity is not added to the dictionary. Changes made to it are
                    ' lost, and Exists stays False for that size.
                    Return New TotalPipeEntity With {.Size = size}
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the dictionary's live key collection, so it reflects later Add calls. Changing
        ''' the dictionary while enumerating it throws.
        ''' </summary>
        Public ReadOnly Property Sizes() As Generic.IEnumerable(Of Double)
            Get
                Return Me._dictionary.Keys
            End Get
        End Property

        Public Sub New()
            Me._dictionary = New Generic.Dictionary(Of Double, TotalPipeEntity)
        End Sub

        ''' <summary>
        ''' Adds to the amounts rather than replacing them. Example: Add(25, 1, 2, 0) then Add(25,
        ''' 0.5, 0, 3) leaves size 25 with Gas 1.5, Liquid 2, Discharge 3, and Total 6.5.
        ''' </summary>
        Public Sub Add(ByVal size As Double, ByVal gas As Double, ByVal liquid As Double, ByVal discharge As Double)
            ' Creates the entry at zero only on the first Add for a size, so the additions below
            ' always have an entry to work on.
            If Not Me._dictionary.ContainsKey(size) Then Me._dictionary.Add(size, New TotalPipeEntity With {.Size = size})
            Me._dictionary(size).Gas += gas
            Me._dictionary(size).Liquid += liquid
            Me._dictionary(size).Discharge += discharge
        End Sub

        Public Function Exists(ByVal size As Double) As Boolean
            Return Me._dictionary.ContainsKey(size)
        End Function
    End Class
    ''' <summary>配管サイズエンティティ</summary>
    ''' <remarks></remarks>
    Public Class TotalPipeEntity

        Inherits AbstractEntity

        Implements IComparable, IComparable(Of TotalPipeEntity)
        Implements IEquatable(Of TotalPipeEntity)

#Region "フィールド"

        Private _size As Double
        Private _gas As Double
        Private _liquid As Double
        Private _discharge As Double

#End Region

#Region "プロパティ"
        ''' <summary>
        ''' The pipe size that this entity's amounts belong to. TotalPipeDictionary sets it to the
        ''' key.
        ''' </summary>
        Public Property Size() As Double
            Get
                Return Me._size
            End Get
            Set(ByVal value As Double)
                Me._size = value
            End Set
        End Property

        ''' <summary>ガス</summary>
        Public Property Gas() As Double
            Get
                Return Me._gas
            End Get
            Set(ByVal value As Double)
                Me._gas = value
            End Set
        End Property

        ''' <summary>液</summary>
        Public Property Liquid() As Double
            Get
                Return Me._liquid
            End Get
            Set(ByVal value As Double)
                Me._liquid = value
            End Set
        End Property

        ''' <summary>吐出</summary>
        Public Property Discharge() As Double
            Get
                Return Me._discharge
            End Get
            Set(ByVal value As Double)
                Me._discharge = value
            End Set
        End Property

        ''' <summary>
        ''' Computed on every read and never stored. Example: Gas 1.5, Liquid 2, Discharge 3 gives
        ''' 6.5.
        ''' </summary>
        Public ReadOnly Property Total() As Double
            Get
                Return Me.Gas + Me.Liquid + Me.Discharge
            End Get
        End Property
        '20121005 ガス側管径内訳対応 START
        Public Function Breakdown(ByVal breakdownMethod As Midarel.St.GasSideBreakdown) As String
            ' Builds a display string of the total followed by its parts separated by slashes. The
            ' number formats follow String.Format with no format provider.
            Select Case breakdownMethod
                Case GasSideBreakdown.SuctionOnly '吸込のみ
                    ' Total minus Discharge is Gas plus Liquid. Example: Gas 1.5, Liquid 2,
                    ' Discharge 3 gives "3.5 : 1.5/2".
                    Return String.Format("{0} : {1}/{2}", Total - Discharge, Gas, Liquid)
                Case GasSideBreakdown.DischargeAndSuction '吐出及吸込
                    ' With the same values this gives "6.5 : 3/1.5/2". Discharge comes before Gas
                    ' and Liquid.
                    Return String.Format("{0} : {1}/{2}/{3}", Total, Discharge, Gas, Liquid)
                Case Else
                    ' Any other enum value, including one cast from an undefined number, fails
                    ' here and does not return a default string.
                    Throw New ArgumentException("対応していない内訳方法です。", "GasSideBreakdown")
            End Select
        End Function
        '20121005 ガス側管径内訳対応 END
#End Region

#Region "コンストラクタ"

        ''' <summary>コンストラクタ．</summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' All four amounts start at zero, so Add in TotalPipeDictionary can add to them
            ' straight away.
            Me._size = 0
            Me._gas = 0
            Me._liquid = 0
            Me._discharge = 0
        End Sub

#End Region

#Region "IComparable, IComparable(Of TotalPipeEntity) の実装"

        ''' <summary>
        ''' Anything that is not a TotalPipeEntity, including Nothing, gives ArgumentException
        ''' before the typed overload runs.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is TotalPipeEntity) Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj, TotalPipeEntity))
        End Function

        ''' <summary>
        ''' Rejects Nothing, then treats every pair of non-null instances as equal in order,
        ''' whatever their sizes or amounts.
        ''' </summary>
        Public Function CompareTo(ByVal other As TotalPipeEntity) As Integer Implements IComparable(Of TotalPipeEntity).CompareTo

            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            Return 0

        End Function

#End Region

#Region "IEquatable(Of TotalPipeEntity) の実装"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            If Not (TypeOf obj Is TotalPipeEntity) Then
                Return False
            End If
            Return Me.Equals(CType(obj, TotalPipeEntity))
        End Function

        ''' <summary>
        ''' Two entities are equal only when size and all three amounts match under Double.Equals,
        ''' which treats NaN as equal to NaN.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As TotalPipeEntity) As Boolean Implements IEquatable(Of TotalPipeEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            Return _
                Me.Size.Equals(other.Size) And _
                Me.Gas.Equals(other.Gas) And _
                Me.Liquid.Equals(other.Liquid) And _
                Me.Discharge.Equals(other.Discharge)
        End Function

        ''' <summary>
        ''' XORs the hashes of the same four fields that Equals compares, so equal entities hash
        ''' alike.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _
                Me.Size.GetHashCode Xor _
                Me.Gas.GetHashCode Xor _
                Me.Liquid.GetHashCode Xor _
                Me.Discharge.GetHashCode
        End Function

        ''' <summary>
        ''' Nothing on both sides is equal, and Nothing on one side is unequal. Instances compare by
        ''' value through Equals.
        ''' </summary>
        Public Shared Operator =(ByVal x As TotalPipeEntity, ByVal y As TotalPipeEntity) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As TotalPipeEntity, ByVal y As TotalPipeEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

        ''' <summary>
        ''' Returns a new zero-valued instance on each call. Two results are not the same object but
        ''' are equal under = and Equals.
        ''' </summary>
        Public Shared Function Empty() As TotalPipeEntity
            Return New TotalPipeEntity()
        End Function

    End Class
End Namespace
#End Region

#End Region
