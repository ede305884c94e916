' Holds values that depend on a capacity name and a connected-duct flag, and looks them up.
' GetMatchValue walks the collection in order and returns the first entity whose IsMatch accepts
' the name and flag, or Nothing if none does. Because the first hit wins, a "*" entry placed
' before a specific name hides that specific entry. Entities sort by Name only, but equality
' compares all six properties.
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework
Imports System
Imports System.Runtime.InteropServices

Namespace Entity
    Public Class ConditionalValueCollection
        Inherits GenericCollection(Of ConditionalValueEntity)

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub
        Public Sub New(ByVal collection As IEnumerable(Of ConditionalValueEntity))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' The result is Nothing, not an exception, when nothing matches.
        ''' </summary>
        Public Function GetMatchValue(name As String, connectedDuctType As Boolean) As ConditionalValueEntity
            For Each ent As ConditionalValueEntity In Me
                If ent.IsMatch(name, connectedDuctType) Then Return ent
            Next
            Return Nothing
        End Function
    End Class

    Public Class ConditionalValueEntity
        Inherits AbstractEntity
        Implements IComparable(Of ConditionalValueEntity)
        Implements IComparable
        Implements IEquatable(Of ConditionalValueEntity)

        Public Property Name As String
        Public Property ConnectedDuctType As Boolean
        Public Property CoolingCapacity As Double?
        Public Property HeatingCapacity As Double?
        Public Property NominalCoolingCapacity As Double?
        Public Property NominalHeatingCapacity As Double?

        Public Function IsMatch(capacityName As String, connectedDuctType As Boolean) As Boolean
            ' A Name of "*" matches every capacity name, and any other Name must equal it exactly.
            ' Name must be set, since the Equals call is made on it.
            If Not Me.Name.Equals("*") AndAlso Not Me.Name.Equals(capacityName) Then Return False
            If Me.ConnectedDuctType <> connectedDuctType Then Return False
            Return True
        End Function
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return CompareTo(TryCast(obj, ConditionalValueEntity))
        End Function
        Public Function CompareTo(ByVal other As ConditionalValueEntity) As Integer Implements System.IComparable(Of ConditionalValueEntity).CompareTo
            ' The untyped overload passes Nothing for an object of another type, so comparing with
            ' one throws here as well.
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Ordering looks at Name alone, so two entities that sort as equal can still be
            ' unequal under Equals.
            Return Me.Name.CompareTo(other.Name)
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(TryCast(obj, ConditionalValueEntity))
        End Function
        Public Overloads Function Equals(ByVal other As ConditionalValueEntity) As Boolean Implements IEquatable(Of ConditionalValueEntity).Equals
            If other Is Nothing Then Return False
            If Not Me.Name.Equals(other.Name) OrElse _
            Not Me.ConnectedDuctType.Equals(other.ConnectedDuctType) OrElse _
            Not Me.CoolingCapacity.Equals(other.CoolingCapacity) OrElse _
            Not Me.HeatingCapacity.Equals(other.HeatingCapacity) OrElse _
            Not Me.NominalCoolingCapacity.Equals(other.NominalCoolingCapacity) OrElse _
            Not Me.NominalHeatingCapacity.Equals(other.NominalHeatingCapacity) Then Return False
            Return True
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Each Nullable property with no value hashes to zero, so an empty capacity adds
            ' nothing to the XOR.
            Return Me.Name.GetHashCode Xor Me.ConnectedDuctType.GetHashCode Xor Me.CoolingCapacity.GetHashCode Xor Me.HeatingCapacity.GetHashCode Xor Me.NominalCoolingCapacity.GetHashCode Xor Me.NominalHeatingCapacity.GetHashCode()
        End Function
    End Class
End Namespace
