' Compares key-value collections element by element and in order. A single shared instance is
' exposed because the constructor is private.
Namespace Entity
  ''' <summary>
  ''' KeyValueCollectionの比較処理
  ''' </summary>
  Public Class KeyValueCollectionEqualityComparer
    Implements IEqualityComparer(Of Midarel.Entity.KeyValueCollection)

#Region "Shared members"

    Private Shared _instance As New KeyValueCollectionEqualityComparer

    Private Sub New()
      MyBase.New()
    End Sub

    Public Shared Function Instance() As KeyValueCollectionEqualityComparer
      Return _instance
    End Function

#End Region

    Public Overloads Function Equals(x As Midarel.Entity.KeyValueCollection, y As Midarel.Entity.KeyValueCollection) As Boolean Implements IEqualityComparer(Of Midarel.Entity.KeyValueCollection).Equals
      If x Is Nothing Then
        ' Two Nothing collections count as equal.
        Return y Is Nothing
      End If
      ' Collections must have the same count, and each position must compare equal, so the same
      ' items in a different order are unequal.
      If y Is Nothing OrElse x.Count <> y.Count Then
        Return False
      End If
      For index As Integer = 0 To x.Count - 1
        If x(index) <> y(index) Then
          Return False
        End If
      Next
      Return True
    End Function

    Public Overloads Function GetHashCode(obj As Midarel.Entity.KeyValueCollection) As Integer Implements IEqualityComparer(Of Midarel.Entity.KeyValueCollection).GetHashCode
      ' Unlike Equals, which accepts Nothing, this method rejects a Nothing collection.
      If obj Is Nothing Then Throw New ArgumentNullException("obj")
      Dim hashCode As Integer = 0
      For Each kvp As Midarel.Entity.KeyValueEntity In obj
        ' Combining item hashes with XOR ignores order and so stays consistent with Equals as long
        ' as equal items hash alike. Duplicate items cancel out: a collection holding the same
        ' item twice hashes to 0.
        hashCode = hashCode Xor kvp.GetHashCode
      Next
      Return hashCode
    End Function
  End Class
End Namespace
