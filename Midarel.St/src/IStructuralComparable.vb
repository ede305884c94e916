''' <summary>
''' Same shape as System.Collections.IStructuralComparable, comparing against another object through
''' a supplied comparer.
''' </summary>
Public Interface IStructuralComparable
    Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer
End Interface
