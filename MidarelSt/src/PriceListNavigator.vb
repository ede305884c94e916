' Builds a PriceListWindow from a Parameter and, when a project is given, tags the window with
' that project's Guid. If the parameter carries both Settings and Equipment, the window also
' receives the distinct model names from the unit list a TotalController builds from them.
' Otherwise SelectedModelNames is left unset.
Imports Midarel.St.Entity

Public Class PriceListNavigator

	Public Shared Function GetWindow(ByVal parameter As Parameter) As PriceListWindow
		Return GetWindow(Nothing, parameter)
	End Function

	Public Shared Function GetWindow(ByVal project As HistoryEntity, ByVal parameter As Parameter) As PriceListWindow


		Dim window = New PriceListWindow()
		window.Parameter = parameter
		If project IsNot Nothing Then
			window.ProjectGuid = project.Guid
		End If

		If parameter.Settings IsNot Nothing Then
			If parameter.Equipment IsNot Nothing Then
				window.SelectedModelNames = PriceListNavigator.GetSelectedModelNames(parameter.Settings, parameter.Equipment)
			End If
		End If

		Return window

	End Function

	Private Shared Function GetSelectedModelNames(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity) As IEnumerable(Of String)

		Dim tc = New Controller.TotalController(settings, equipment)
		Dim total = tc.GetUnitList()
		Dim result = New List(Of String)()
		For Each entity As TotalEntity In total
			' Drops repeats but keeps the order in which names first appear, so A, B, A gives A,
			' B.
			If Not result.Contains(entity.ModelName) Then
				result.Add(entity.ModelName)
			End If
		Next entity

		Return result
	End Function

End Class
