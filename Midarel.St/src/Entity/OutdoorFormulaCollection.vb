' An ordered collection of outdoor formulas that returns the first one applying to a unit type and
' capacity name.
Imports VALRIVIA.Framework.Expression.Equation
Imports VALRIVIA.Framework.Collections

Namespace Entity
  Public Class OutdoorFormulaCollection
    Inherits GenericCollection(Of OutdoorFormula)

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(capacity As Integer)
      MyBase.New(capacity)
    End Sub

    Public Sub New(collection As IEnumerable(Of OutdoorFormula))
      MyBase.New(collection)
    End Sub

    Public Function GetFormula(unitType As UnitTypes, capacityName As String) As OutdoorFormula
      ' Order sets priority, so a Single or broad-pattern entry placed first shadows later, more
      ' specific entries. When nothing matches, SettingNotFoundException is thrown instead of
      ' Nothing being returned.
      For Each item As OutdoorFormula In Me
        If item.IsMatch(unitType, capacityName) Then
          Return item
        End If
      Next
      Throw New SettingNotFoundException(String.Format("Setting could not be found. UnitType:{0} CapacityName:{1}", unitType, capacityName))
    End Function

  End Class

End Namespace
