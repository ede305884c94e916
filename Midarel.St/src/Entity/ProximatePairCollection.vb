' Returns the coefficients of the first pair matching a capacity name and mode; unlike the formula
' collections, it returns Nothing when no pair matches.
Namespace Entity
  Public Class ProximatePairCollection
    Inherits VALRIVIA.Framework.Collections.GenericCollection(Of ProximatePair)

    Public Function GetProximate(capacityName As String, useHighCapacityMode As Boolean) As ProximateEntity
      Dim pair = Me.FirstOrDefault(Function(candidate) candidate.IsMatch(capacityName, useHighCapacityMode))
      If pair Is Nothing Then
        Return Nothing
      End If
      Return pair.Proximate
    End Function

  End Class

End Namespace
