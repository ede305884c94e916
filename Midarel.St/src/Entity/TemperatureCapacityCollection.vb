' Stores temperature-capacity entries and returns the first one whose IsMatch accepts a source
' condition. When no entry matches, it throws instead of returning Nothing.
Imports Midarel
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports System

Namespace Entity

	<Xml.Serialization.XmlInclude(GetType(TemperatureCapacityEntity))> _
	Public Class TemperatureCapacityCollection
		Inherits GenericCollection(Of TemperatureCapacityEntity)

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal capacity As Integer)
			MyBase.New(capacity)
		End Sub
		Public Sub New(ByVal collection As IEnumerable(Of TemperatureCapacityEntity))
			MyBase.New(collection)
		End Sub

		Public Function GetTemperatureCapacity(cond As TemperatureSourceCondition) As TemperatureCapacityEntity
			For Each ent As TemperatureCapacityEntity In Me
				If ent.IsMatch(cond) Then Return ent
			Next
			' The message embeds the condition's string form, which identifies the lookup that
			' failed.
			Throw New SettingNotFoundException(String.Format("Setting could not be found. Area:{0}", cond))
		End Function
	End Class
End Namespace
