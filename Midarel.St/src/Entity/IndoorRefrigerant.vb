' Gives the refrigerant amount for an indoor model type and capacity name as a per-unit rate
' multiplied by main power. The collection uses the first rule that matches.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text.RegularExpressions

Namespace Entity

	Public Class IndoorRefrigerant

		Public Property ModelType() As ModelTypes

		Public Property Capacity() As String = "*"

		Public Property AmountPerMainPower() As Double

		Public Function IsMatch(ByVal modelType As ModelTypes, ByVal capacityName As String) As Boolean
			' ModelTypes.All matches any model type, and a Capacity of "*" matches any name. Any
			' other Capacity is a regular expression, which matches anywhere in the name unless it
			' is anchored.
			Return (Me.ModelType = ModelTypes.All OrElse Me.ModelType = modelType) AndAlso (Me.Capacity = "*" OrElse Regex.IsMatch(capacityName, Me.Capacity))
		End Function

		Public Function GetAmount(ByVal mainPower As Double) As Double
			' For example, a rate of 0.5 with a main power of 12 gives 6.
			Return Me.AmountPerMainPower * mainPower
		End Function

	End Class

	Public Class IndoorRefrigerantCollection
		Inherits List(Of IndoorRefrigerant)

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal capacity As Integer)
			MyBase.New(capacity)
		End Sub
		Public Sub New(ByVal collection As IEnumerable(Of IndoorRefrigerant))
			MyBase.New(collection)
		End Sub

		Public Function GetAmount(ByVal modelType As ModelTypes, ByVal capacityName As String, ByVal mainPower As Double) As Nullable(Of Double)
			' The rule that wins is the first one in list order, so specific rules must come
			' before broad ones.
			Dim ir = Me.FirstOrDefault(Function(r) r.IsMatch(modelType, capacityName))

			If ir IsNot Nothing Then
				Return ir.GetAmount(mainPower)
			End If
			' The result has no value when no rule matches, so callers must handle the empty case.
			Return Nothing
		End Function

	End Class
End Namespace
