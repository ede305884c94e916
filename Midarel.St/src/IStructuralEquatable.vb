''' <summary>
''' Same shape as System.Collections.IStructuralEquatable, with equality and hashing driven by a
''' supplied comparer.
''' </summary>
Public Interface IStructuralEquatable
    Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean
    Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer
End Interface
