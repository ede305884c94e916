' Handles heating-temperature edits on this wizard page and the check run before moving forward. A
' changed heating value is tested by a farthest-pipe rule and then a local temperature rule. Any
' failure restores the previous temperature in both the setting and the spinner; otherwise the new
' value is applied later through BeginInvoke, outdoor capacities are rechecked and outdoor rows
' are recomputed. Helpers reset the three list editors, yield indoor settings from selected sheet
' ranges and confirm deletion.
Imports VALRIVIA.Framework.Common
Imports VALRIVIA.Framework.UI.Forms
Imports GrapeCity.Win.ElTabelle
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.Entity

Partial Public Class UnitConnectionWindow
    Inherits WizardWindow

	Private Sub HeatNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HeatNumericUpDown.ValueChanged
		Try
			' Changes raised while initializing or while the form is hidden are ignored, so
			' loading values in code does not trigger validation.
			If Initializing OrElse Not Visible Then Return
			' Every rollback writes temp to the setting before the spinner, so the ValueChanged it
			' fires stops here instead of validating again.
			If Parameter.Settings.SystemSetting.HeatingTemperature = Me.HeatNumericUpDown.Value Then Return
            '１台でも接続できない事がある場合は警告する。
            Dim temp As Decimal = Parameter.Settings.SystemSetting.HeatingTemperature.Value

            ' The second Match branch gets the failing info. It restores temp and throws message
            ' 709 with that temperature, length and unit marks, and the outer ApplicationException
            ' handler shows it.
            Call New Connects.Rules.FarthestPipeRule(Parameter.Settings, Parameter.Equipment).Result(CDbl(HeatNumericUpDown.Value)).Match(
                Sub(unused)
                End Sub,
                Sub(info)
                    Parameter.Settings.SystemSetting.HeatingTemperature = temp
                    Me.HeatNumericUpDown.Value = temp
                    Throw New ApplicationException(MessageManager.GetMessage(709, info.Temperature, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.TemperatureUnit), info.Length, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit)))
                End Sub)

			Dim localRule = Connects.Rules.TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment)
			' The result carries IsMatch, IsOver, Heating and UnitName. IsOver picks message 306
			' instead of 308.
			Dim heatLocalRuleMatch = localRule.IsChangeableHeating(HeatNumericUpDown.Value)

			If Not heatLocalRuleMatch.IsMatch Then
				' The warning and rollback run after this handler returns. Finally restores temp
				' even when showing the message fails.
				Me.BeginInvoke(New MethodInvoker(Sub()
													 Try
														 MessageBox.Show(MessageManager.GetMessage(If(heatLocalRuleMatch.IsOver, 306UI, 308UI), heatLocalRuleMatch.Heating, heatLocalRuleMatch.UnitName), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                     Catch exA As ApplicationException
                                                         ShowApplicationException(exA)
													 Finally
														 Parameter.Settings.SystemSetting.HeatingTemperature = temp
														 Me.HeatNumericUpDown.Value = temp
													 End Try
												 End Sub))
			Else
				Me.BeginInvoke(New MethodInvoker(Sub()
													 Try
														 ' The new temperature is stored before the capacity
														 ' check. A False result or any exception puts temp
														 ' back in both places.
														 Parameter.Settings.SystemSetting.HeatingTemperature = Me.HeatNumericUpDown.Value
														 If CheckChangeTemperature() Then
															 UpdateAllOutdoorSetting()
															 StoreState()
															 ' Edits are marked unsaved only after every outdoor
															 ' row passed the check and was updated.
															 IsSaved = False
														 Else
															 Parameter.Settings.SystemSetting.HeatingTemperature = temp
															 Me.HeatNumericUpDown.Value = temp
														 End If
													 Catch exE As Exception
														 ShowApplicationException(exE)
														 Parameter.Settings.SystemSetting.HeatingTemperature = temp
														 Me.HeatNumericUpDown.Value = temp
													 End Try
												 End Sub))
			End If
        Catch exA As ApplicationException
            ShowApplicationException(exA)
        Catch ex As Exception
            ShowException(ex)
        End Try
	End Sub

	''' <summary>
	'''屋外機の能力を確認する
	''' </summary>
	''' <returns></returns>
	Private Function CheckChangeTemperature() As Boolean
		' Stops at the first outdoor row that fails its capacity check. A sheet with no rows
		' returns True.
		For r = 0 To OutdoorSheet.MaxRows - 1
			Dim settings As OutdoorSetting = _outdoorListEditor.GetValue(r)
			If Not CheckOutdoorCapacity(settings.No, New Integer() {}, False) Then
				Return False
			End If
		Next

		Return True
	End Function
    ''' <summary>
    ''' すべてのOutDoorのComboBox番号を全体のコンボからとってくる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateAllOutdoorSetting()
        For r = 0 To OutdoorSheet.MaxRows - 1
            Dim settings As OutdoorSetting = _outdoorListEditor.GetValue(r)
            ' Each row's details are rebuilt from the current settings, and the updated settings
            ' are written back to the same row.
            Dim outdoor = New Entity.OutdoorDetails(settings, Parameter.Settings, Parameter.Equipment)
            outdoor.UpdateSelectedCapacity()
            _outdoorListEditor.SetData(r, settings)
        Next
    End Sub

	''' <summary>
	''' 削除するか確認する。
	''' </summary>
	''' <returns></returns>
	Private Function ConfirmDelete() As Boolean
		' Button2 makes No the default, and only Yes returns True.
		Return MessageManager.Show(510UI, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes
	End Function

	''' <summary>
	''' All three editors are reset, then restyled, before the indoor lists are filled again.
	''' </summary>
	Private Sub RefreshConnectedInfo()
		_connectedListEditor.ResetValue()
		_selectableListEditor.ResetValue()
		_outdoorListEditor.ResetValue()

		_connectedListEditor.ChangeSheetStyle()
		_selectableListEditor.ChangeSheetStyle()
		_outdoorListEditor.ChangeSheetStyle()

		SetIndoorLists()
	End Sub

	''' <summary>
	''' As an iterator, nothing here runs until the caller enumerates. Ranges are sorted with the
	''' editor as comparer, and rows inside each range are yielded top to bottom.
	''' </summary>
	Private Iterator Function GetTargetIndoor(ByVal source As UI.Forms.Control.SettingSheet) As IEnumerable(Of IndoorSetting)

		Dim listEditor = New Sheets.IndoorListEditor(source, Parameter.Settings, Parameter.Equipment)
		Dim ranges = New List(Of GrapeCity.Win.ElTabelle.Range)(source.GetSelectedRows())
		ranges.Sort(listEditor)
		For Each selected In ranges
			For r = selected.TopRow To selected.BottomRow
				Yield listEditor.GetValue(r)
			Next
		Next

	End Function

	Public Overrides Function ValidateWhenMoveForward() As String
		Try
			' The outdoor editor is created and filled here if it does not exist yet.
			If _outdoorListEditor Is Nothing Then
				_outdoorListEditor = New Sheets.OutdoorListEditor(OutdoorSheet, Parameter.Settings, Parameter.Equipment)
				_outdoorListEditor.SetValue()
			End If
			If OutdoorSheet.MaxRows = 0 Then
				Return MessageManager.GetMessage(606UI)
			End If
			' Outdoor temperatures are applied only when either spinner differs from its stored
			' setting.
			If CoolNumericUpDown.Value <> Parameter.Settings.SystemSetting.CoolingTemperature OrElse _
				HeatNumericUpDown.Value <> Parameter.Settings.SystemSetting.HeatingTemperature Then
				SetOutdoorTemperature()
			End If

			' リセット
			Check()
			Return ""
		Catch ex As Exception
			' An empty string means the page is valid. Any exception's message becomes the error
			' shown instead.
			Return ex.Message
		End Try
    End Function
End Class
