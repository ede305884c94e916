' Loads the capacity data once into a field shared by all instances and looks up correction
' factors in it. Both lookups scan the whole list in file order, keep the last entry whose limits
' the inputs reach and give 1.0 when none does.
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Serialization
Imports Midarel.St.Entity

Namespace Manager
  ''' <summary>
  ''' Class CoefficientManager.
  ''' </summary>
  Public Class CoefficientManager
		Private Shared _capacity As CapacityEntity

		Public Function GetCapacity() As CapacityEntity
			If _capacity Is Nothing Then
				Dim path As String = IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("Capacity"))
				Dim ser As New XmlFileSerializer(Of CapacityEntity)
				_capacity = ser.Deserialize(path)
			End If
			Return _capacity
		End Function

		Public Function GetCoolingCoefficient(dry As Double, wet As Double) As Double
			Dim result As Double = 1.0

			For Each item As CoefficientEntity In GetCapacity.Coefficients
				' E.g. entries (20, 15, 0.9) and (25, 18, 1.1): dry 22, wet 16 gives 0.9; dry 26,
				' wet 19 gives 1.1.
				If (item.Dry <= dry AndAlso item.Wet <= wet) Then
					result = item.Value
				End If
			Next
			Return result
		End Function

		Public Function GetDefrostCorrection(temperature As Double) As Double
			Dim result As Double = 1.0

			For Each item As DefrostEntity In GetCapacity.Defrosts
				' An input below every entry's temperature keeps the default 1.0.
				If (item.Temperature <= temperature) Then
					result = item.Value
				End If
			Next
			Return result
		End Function

	End Class
End Namespace
