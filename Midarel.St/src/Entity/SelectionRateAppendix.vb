' Holds rate limits tied to an indoor capacity rank and finds the limits that apply to a set of
' connected indoor units. Each appendix matches a unit through its rank's IsMatch. The collection
' gathers every appendix that matches any connected unit and keeps the tightest bound: the largest
' minimum and the smallest maximum.
Namespace Entity
    Public Class SelectionRateAppendix
        Implements System.IEquatable(Of SelectionRateAppendix)


        Private _capacity As IndoorCapacityRank

        Public Property Capacity() As IndoorCapacityRank
            Get
                Return Me._capacity
            End Get
            Set(ByVal value As IndoorCapacityRank)
                ' Capacity is never Nothing, so IsMatch, Equals and GetHashCode can use it without
                ' checks.
                If value Is Nothing Then Throw New ArgumentNullException("value")
                Me._capacity = value
            End Set
        End Property
        Public Property Minimum As Integer?
        Public Property Maximum As Integer?


        Public Sub New()
            Me.Capacity = New IndoorCapacityRank
        End Sub


        Public Function IsMatch(ByVal capacity As IndoorCapacityRank) As Boolean
            Return Me.Capacity.IsMatch(capacity)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, SelectionRateAppendix))
        End Function

        Public Overloads Function Equals(other As SelectionRateAppendix) As Boolean Implements IEquatable(Of SelectionRateAppendix).Equals
            If other Is Nothing Then Return False
            Return Me.Capacity.Equals(other.Capacity) AndAlso
           Me.Minimum.Equals(other.Minimum) AndAlso
           Me.Maximum.Equals(other.Maximum)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return 31 Xor Me.Capacity.GetHashCode Xor
                Me.Minimum.GetHashCode Xor
                Me.Maximum.GetHashCode
        End Function



    End Class

    Public Class SelectionRateAppendixCollection
        Inherits List(Of SelectionRateAppendix)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of SelectionRateAppendix))
            MyBase.New(collection)
        End Sub

        Public Function GetMinimumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), _
                                                ByVal defaultMinimumRate As Integer) As Integer

            ' With no connected units, a default rank (type None, name "*") stands in, so only
            ' appendices that match it still apply; an appendix matching several units appears
            ' several times, which does not change the result.
            Dim targets = connectedCapacities.DefaultIfEmpty(New IndoorCapacityRank) _
                .SelectMany(Function(capacity) Me.Where(Function(appendix) appendix.IsMatch(capacity)))
            ' Max skips Nothing minimums, and DefaultIfEmpty supplies one Nothing when no appendix
            ' matched, so the default is returned both when none matched and when none sets a
            ' minimum; matched minimums 30, Nothing and 50 give 50.
            Return targets.Select(Function(appendix) appendix.Minimum).DefaultIfEmpty().Max().GetValueOrDefault(defaultMinimumRate)
        End Function
        Public Function GetMaximumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), _
                                                ByVal defaultMaximumRate As Integer) As Integer

            Dim targets = connectedCapacities.DefaultIfEmpty(New IndoorCapacityRank) _
                .SelectMany(Function(capacity) Me.Where(Function(appendix) appendix.IsMatch(capacity)))
            ' The same rule from the other side: matched maximums 120 and 100 give 100, and when
            ' none is set the result is defaultMaximumRate.
            Return targets.Select(Function(appendix) appendix.Maximum).DefaultIfEmpty().Min().GetValueOrDefault(defaultMaximumRate)
        End Function

    End Class

End Namespace
