' Describes an indoor unit by name together with its selection horsepower and capacities.
' Instances sort by name, and two instances are equal only when all four properties agree.
Imports VALRIVIA.Framework
Imports System

Namespace Entity

	Public Class IndoorAppendix
		Implements IComparable(Of IndoorAppendix)
		Implements IComparable
		Implements IEquatable(Of IndoorAppendix)

		Public Property Name() As String
		Public Property SelectionHorsepower() As Double
		Public Property SelectionCoolingCapacity() As Double
		Public Property SelectionHeatingCapacity() As Double

		Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
			Return CompareTo(TryCast(obj, IndoorAppendix))
		End Function
		Public Function CompareTo(ByVal other As IndoorAppendix) As Integer Implements System.IComparable(Of IndoorAppendix).CompareTo
			If other Is Nothing Then Throw New ArgumentNullException("other")
			' String.Compare accepts Nothing, and a Nothing name sorts before any other string.
			Return String.Compare(Me.Name, other.Name)
		End Function

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			Return Me.Equals(TryCast(obj, IndoorAppendix))
		End Function
		Public Overloads Function Equals(ByVal other As IndoorAppendix) As Boolean Implements IEquatable(Of IndoorAppendix).Equals
			If other Is Nothing Then Return False
			' String.Equals treats two Nothing names as equal, and GetHashCode matches this by
			' hashing a Nothing name as zero.
			If Not String.Equals(Me.Name, other.Name) _
			OrElse Not Me.SelectionHorsepower.Equals(other.SelectionHorsepower) _
			OrElse Not Me.SelectionCoolingCapacity.Equals(other.SelectionCoolingCapacity) _
			OrElse Not Me.SelectionHeatingCapacity.Equals(other.SelectionHeatingCapacity) Then Return False
			Return True
		End Function
        Public Overrides Function GetHashCode() As Integer
            ' The 31 is a fixed seed XORed with the field hashes. Equal instances still produce
            ' equal values.
            Return 31 Xor If(Me.Name Is Nothing, CInt(0), Me.Name.GetHashCode()) Xor Me.SelectionHorsepower.GetHashCode() Xor Me.SelectionCoolingCapacity.GetHashCode() Xor Me.SelectionHeatingCapacity.GetHashCode()
        End Function
	End Class
End Namespace
