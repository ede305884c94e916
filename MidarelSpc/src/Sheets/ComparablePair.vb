' Pairs an outdoor capacity with an old model name and gives the order both sheets sort their rows
' by. Ordering uses the capacity's numbers, while equality and hashing use only the two names. Two
' pairs can therefore tie in sort order yet be unequal.
Imports Midarel.Entity

Namespace Sheets

    Public Class ComparablePair
        Implements IComparable, IComparable(Of ComparablePair), IEquatable(Of ComparablePair)

#Region "Fields"

        Private _capacity As OutdoorCapacity
        Private _oldName As String

#End Region

        Public Sub New(ByVal capacity As OutdoorCapacity, ByVal oldName As String)
            _capacity = capacity
            _oldName = oldName
        End Sub

#Region "Properties"

        Public ReadOnly Property Capacity() As OutdoorCapacity
            Get
                Return _capacity
            End Get
        End Property

        Public ReadOnly Property NewName As String
            Get
                Return _capacity.Name
            End Get
        End Property

        Public ReadOnly Property OldName As String
            Get
                Return _oldName
            End Get
        End Property

#End Region

#Region "Methods"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Anything that is not a ComparablePair becomes Nothing here, so the typed overload
            ' throws ArgumentNullException.
            Return Me.CompareTo(TryCast(obj, ComparablePair))
        End Function

        ''' <summary>
        ''' Orders by horsepower ascending, then heating capacity descending, then SetLevel
        ''' ascending; for example at equal horsepower, a heating capacity of 12 sorts before 10.
        ''' </summary>
        Public Function CompareTo(ByVal other As ComparablePair) As Integer Implements System.IComparable(Of ComparablePair).CompareTo
            If IsNothing(other) Then Throw New ArgumentNullException("other")

            Dim result As Integer
            result = _capacity.HorsePower.CompareTo(other._capacity.HorsePower)
            ' The operands are swapped on purpose, comparing other to this, which gives the
            ' descending heating order.
            result = IIf(result <> 0, result, other._capacity.HeatingCapacity.CompareTo(_capacity.HeatingCapacity))
            If result = 0 Then
                Return _capacity.SetLevel.CompareTo(other._capacity.SetLevel)
            End If
            Return result
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ComparablePair))
        End Function

        Public Overloads Function Equals(ByVal other As ComparablePair) As Boolean Implements System.IEquatable(Of ComparablePair).Equals
            If IsNothing(other) Then
                Return False
            End If

            ' Both names must match; the capacity's numbers play no part, which matches
            ' GetHashCode.
            Return Me.NewName.Equals(other.NewName) And Me.OldName.Equals(other.OldName)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Equal pairs have equal names and so always produce the same hash.
            Return Me.NewName.GetHashCode() Xor Me.OldName.GetHashCode()
        End Function

#End Region

    End Class
End Namespace
