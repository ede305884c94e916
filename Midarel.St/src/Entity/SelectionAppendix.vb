' Wraps a collection of selection-rate entries plus an optional professional flag. The minimum and
' maximum lookups pass straight through to that collection along with the caller's default.
Imports System
Imports System.Collections.Generic

Namespace Entity

	Public Class SelectionAppendix

		''' <summary>
		''' The collection is created once and never replaced. The read-only property lets XML
		''' deserialization fill this same instance.
		''' </summary>
		Private _selectionRateAppendixes As New SelectionRateAppendixCollection

		Public Property IsProfessional() As Nullable(Of Boolean)

		<System.Xml.Serialization.XmlArrayItem("SelectionRate", GetType(SelectionRateAppendix))> _
        Public ReadOnly Property SelectionRateAppendixes() As SelectionRateAppendixCollection
			Get
				Return _selectionRateAppendixes
			End Get
		End Property

		Public Function GetMinimumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal defaultMinimumRate As Integer) As Integer
			Return Me._selectionRateAppendixes.GetMinimumRateOrDefault(connectedCapacities, defaultMinimumRate)
		End Function
		Public Function GetMaximumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal defaultMaximumRate As Integer) As Integer
			Return Me._selectionRateAppendixes.GetMaximumRateOrDefault(connectedCapacities, defaultMaximumRate)
		End Function
	End Class
End Namespace
