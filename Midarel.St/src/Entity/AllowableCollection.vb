Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

Namespace Entity

    '許容一覧
    Public Class AllowableCollection
        Inherits GenericCollection(Of AllowableEntity)

    End Class

    '許容
    Public Class AllowableEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of AllowableEntity), IEquatable(Of AllowableEntity)

        'Ｎｏ
        Private _no As Integer
        ''' <summary>
        ''' No is written as an XML attribute, not as a child element.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()> _
        Public Property No() As Integer
            Get
                ' No is the only key CompareTo sorts by, and it is also one of the fields Equals
                ' compares.
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property

        '制約
        Public Property Value() As Double
        ''' <summary>
        ''' Pmv has three states. In Equals, Nothing matches only another Nothing, so a Nothing
        ''' value and False are not equal.
        ''' </summary>
        Public Property Pmv() As Nullable(Of Boolean)
        ''' <summary>
        ''' Defaults of 0 and 999 apply when the XML omits these elements.
        ''' </summary>
        Public Property MinHorsePower() As Double = 0.0
        Public Property MaxHorsePower() As Double = 999.0
        Public Property MinDifference() As Double = 0.0
        Public Property MaxDifference() As Double = 999.0
        Public Property PhaseSystem() As PhaseSystem = PhaseSystem.None
        ''' <summary>
        ''' As with the other Nullable properties, leaving this at Nothing is a separate state from
        ''' False, both in Equals and in GetHashCode.
        ''' </summary>
        Public Property HighEffeciency() As Nullable(Of Boolean) = Nothing
        Public Property ContainsOverBoundaryDxIFRA() As Nullable(Of Boolean) = Nothing

        'LocationEntoryModel
        Public Property IndoorSelectionMode() As Nullable(Of IndoorSelectionMode) = Nothing
        Public Property CoolingOnly() As Nullable(Of Boolean) = Nothing
        ''' <summary>
        ''' HeatingWB is Nullable(Of Double), so "no value" stays apart from 0.0 when entities are
        ''' compared.
        ''' </summary>
        Public Property HeatingWB() As Nullable(Of Double) = Nothing

        '仕様一覧での船名の扱い
        Public Property CapacityNamePattern() As String = ""
        ''' <summary>
        ''' Customer starts as "" rather than Nothing. The ordinal String.Equals in Equals treats ""
        ''' and Nothing as different, and GetHashCode gives Nothing the value 0.
        ''' </summary>
        Public Property Customer() As String = ""

        ''' <summary>
        ''' Sets the backing fields of the auto-properties directly, so initial values are fixed
        ''' before any deserialized values arrive.
        ''' </summary>
        Sub New()
            _no = 0
            _value = 0.0
            _pmv = Nothing
        End Sub

#Region "Methods"

        'IComparable.CompareTo の実装
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' TypeOf Nothing Is AllowableEntity is False, so a Nothing argument raises
            ' ArgumentException here and not ArgumentNullException.
            If Not TypeOf obj Is AllowableEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(DirectCast(obj, AllowableEntity))
        End Function

        'IComparable(Of AllowableEntity).CompareTo の実装
        Public Function CompareTo(ByVal other As AllowableEntity) As Integer Implements IComparable(Of AllowableEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Sorts ascending by No alone: No 3 against No 5 gives -2. Two entries with the same
            ' No compare as 0 even when Equals says they differ.
            Return Me.No - other.No
        End Function

        'Equals のオーバーライド
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing or an object of another type gives False instead of an exception.
            If Not TypeOf obj Is AllowableEntity Then Return False
            Return Me.Equals(DirectCast(obj, AllowableEntity))
        End Function

        'IEquatable(Of AllowableEntity).Equals の実装
        Public Overloads Function Equals(ByVal other As AllowableEntity) As Boolean Implements IEquatable(Of AllowableEntity).Equals
            If other Is Nothing Then Return False
            ' Every property takes part, and the non-short-circuit And evaluates all of them.
            ' Double.Equals is used, so two NaN values count as equal here.
            Return Me.No.Equals(other.No) And
                   Me.Value.Equals(other.Value) And
                   Me.Pmv.Equals(other.Pmv) And
                   Me.MinHorsePower.Equals(other.MinHorsePower) And
                   Me.MaxHorsePower.Equals(other.MaxHorsePower) And
                   Me.MinDifference.Equals(other.MinDifference) And
                   Me.MaxDifference.Equals(other.MaxDifference) And
                   Me.PhaseSystem.Equals(other.PhaseSystem) And
                   Me.HighEffeciency.Equals(other.HighEffeciency) And
                   Me.ContainsOverBoundaryDxIFRA.Equals(other.ContainsOverBoundaryDxIFRA) And
                   Me.IndoorSelectionMode.Equals(other.IndoorSelectionMode) And
                   Me.CoolingOnly.Equals(other.CoolingOnly) And
                   Me.HeatingWB.Equals(other.HeatingWB) And
                   String.Equals(Me.CapacityNamePattern, other.CapacityNamePattern) And
                   String.Equals(Me.Customer, other.Customer)
        End Function

        'GetHashCode のオーバーライド
        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of exactly the fields that Equals compares, so equal entities always
            ' give equal hashes. Null strings add 0.
            Return No.GetHashCode Xor
                   Value.GetHashCode Xor
                   Pmv.GetHashCode Xor
                   MinHorsePower.GetHashCode Xor
                   MaxHorsePower.GetHashCode Xor
                   MinDifference.GetHashCode Xor
                   MaxDifference.GetHashCode Xor
                   PhaseSystem.GetHashCode Xor
                   HighEffeciency.GetHashCode Xor
                   ContainsOverBoundaryDxIFRA.GetHashCode Xor
                   IndoorSelectionMode.GetHashCode Xor
                   CoolingOnly.GetHashCode Xor
                   HeatingWB.GetHashCode Xor
                   (If(Me.CapacityNamePattern Is Nothing, 0, Me.CapacityNamePattern.GetHashCode)) Xor
                   (If(Me.Customer Is Nothing, 0, Me.Customer.GetHashCode))
        End Function

        'Operator ==
        Public Shared Operator =(ByVal x As AllowableEntity, ByVal y As AllowableEntity) As Boolean
            ' Nothing = Nothing is True, and Nothing = an instance is False, so the operator never
            ' calls Equals on Nothing.
            If x Is Nothing Then
                Return (y Is Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        'Operator <>
        Public Shared Operator <>(ByVal x As AllowableEntity, ByVal y As AllowableEntity) As Boolean
            ' Defined through =, so the two operators cannot disagree.
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
