' Runs the menu bar and toolbar of the drawing window: the saved flag, closing and saving,
' refreshing and undo/redo restore, the dialogs, and the zoom controls. Most menu items only call
' PerformClick on the matching toolbar button, so each command has one handler. The outdoor type
' combo box is always set by code with its SelectedValueChanged handler detached, so a refresh or
' restore does not go through the user-change path. Zoom moves in steps of 0.25 within ZoomMin and
' ZoomMax, and _zoomValue keeps the last accepted zoom text so a bad entry can be put back.
Imports System.ComponentModel
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinExplorerBar

Partial Public Class SimpleDrawWindow
	Inherits DrawWindowBase

	Private WithEvents ToolboxSplitter As UltraSplitter
	Private WithEvents EquipmentExplorerBar As UltraExplorerBar

	''' <summary>
	''' There is no backing field: the saved state is the inverse of SaveToolStripButton.Enabled.
	''' Setting it also copies the state to the File menu item and refreshes the information window.
	''' </summary>
	Public Overrides Property IsSaved() As Boolean
		Get
			Return Not SaveToolStripButton.Enabled
		End Get
		Set(ByVal value As Boolean)
			SaveToolStripButton.Enabled = Not value
			FileSaveToolStripMenuItem.Enabled = SaveToolStripButton.Enabled
			UpdateInformationWindow()
		End Set
	End Property

	<Browsable(False)>
	Public Overrides ReadOnly Property CurrentOutdoorUnitType() As UnitTypes
		Get
			' With no selection the type is None. Otherwise the selected value is converted to
			' Int32 and cast to the enum.
			If OutdoorTypeToolStripComboBox.SelectedValue Is Nothing Then
				Return UnitTypes.None
			End If

			Return CType(Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue), UnitTypes)
		End Get
	End Property

	''' <summary>
	''' 窗口关闭时保存
	''' </summary>
	Private Sub SimpleDrawWindow_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
		Try
			' YesNoCancel lets the user save or discard. Only Cancel stops the close; any other
			' answer lets the window close.
			If SaveProject(MessageBoxButtons.YesNoCancel) = System.Windows.Forms.DialogResult.Cancel Then
				e.Cancel = True
			End If
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	''' <summary>
	''' 窗体关闭后，恢复设定信息并显示所有者窗体
	''' </summary>
	''' <param name="sender">触发事件的对象</param>
	''' <param name="e">包含事件数据的<see cref="FormClosedEventArgs" />。</param>
	Private Sub SimpleDrawWindow_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		Try
			' Puts the settings held in _baseSettings back before the owner window is shown again.
			Parameter.Settings = _baseSettings
			Dim _owner As BaseWindow = TryCast(Owner, BaseWindow)
			If _owner IsNot Nothing Then
				' Only a changed project makes the owner refresh back to the current history Guid
				' and mark itself unsaved. The owner is shown whether or not anything changed.
				If IsChanged Then
					_owner.SetRefreshBack(CurrentHistory.Guid)
					_owner.IsSaved = False
				End If
				_owner.Show()
			End If
			If components IsNot Nothing Then
				components.Dispose()
			End If
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	''' <summary>
	''' 数据刷新事件
	''' </summary>
	''' <param name="sender">触发事件的对象</param>
	''' <param name="e">事件数据</param>
	Private Sub SimpleDrawWindow_RefreshData(ByVal sender As Object, ByVal e As EventArgs) Handles Me.RefreshData
		Try

			' The handler is detached so that setting the value here does not run
			' OutdoorTypeComboBox_SelectedValueChanged. It is attached again after the control
			' states are updated.
			RemoveHandler OutdoorTypeToolStripComboBox.SelectedValueChanged, AddressOf OutdoorTypeComboBox_SelectedValueChanged
			' The unit type comes from the outdoor details built from the setting for
			' CurrentOutdoorNo plus the global settings and equipment.
			OutdoorTypeToolStripComboBox.SelectedValue = CInt(New Entity.OutdoorDetails( _
				Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo), _
				Parameter.Settings, Parameter.Equipment _
			).UnitType)
			ChangeUnitControlEnabled()
			AddHandler OutdoorTypeToolStripComboBox.SelectedValueChanged, AddressOf OutdoorTypeComboBox_SelectedValueChanged

			DrawUnit()
			' StoreState runs after DrawUnit, so it records the state as redrawn.
			StoreState()
			UpdateInformationWindow()
		Catch ex As Exception
			Midarel.Common.Trace.Write(ex)
			' Errors here are traced and shown as message 804, not through ShowException.
			MessageManager.Show(804, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	''' <summary>
	''' Applies a restored memento state: list contents and row selections are rebuilt, the outdoor
	''' type combo box is synced, the unit is redrawn and the project is marked unsaved. BeginUpdate
	''' and EndUpdate bracket the work, and EndUpdate is in Finally so both sheets resume even if
	''' the restore fails.
	''' </summary>
	Protected Overrides Sub Restored(ByVal sender As Object, ByVal e As Memento.RestoredEventArgs)
		Try
			OutdoorSheet.BeginUpdate()
			ConnectedSheet.BeginUpdate()
			Dim _state As Memento.ViewState = TryCast(e.State, Memento.ViewState)
			' When the state is not a ViewState, the lists and selections are left alone, but the
			' combo box and drawing are still refreshed.
			If _state IsNot Nothing Then
				_outdoorListEditor.SetValue()
				OutdoorSheet.SetSelectedRowIndexes(_state.SelectedOutdoors)

				' The connected list is rebuilt for CurrentOutdoorNo before its saved row
				' selection is applied, so the indexes refer to the new rows.
				_connectedListEditor.SetListConnected(CurrentOutdoorNo)
				ConnectedSheet.SetSelectedRowIndexes(_state.SelectedConnected)
			End If

			RemoveHandler OutdoorTypeToolStripComboBox.SelectedValueChanged, AddressOf OutdoorTypeComboBox_SelectedValueChanged
			OutdoorTypeToolStripComboBox.SelectedValue = CInt(New Entity.OutdoorDetails( _
				Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo), _
				Parameter.Settings, Parameter.Equipment _
			).UnitType)
			ChangeUnitControlEnabled()
			AddHandler OutdoorTypeToolStripComboBox.SelectedValueChanged, AddressOf OutdoorTypeComboBox_SelectedValueChanged

			DrawUnit()
			' A restore counts as an edit, so the project becomes unsaved.
			IsSaved = False
		Catch ex As Exception
			ShowException(ex)
		Finally
			ConnectedSheet.EndUpdate()
			OutdoorSheet.EndUpdate()
		End Try
	End Sub

	Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click
		' PerformClick raises Click only when the button is enabled. Because the button is
		' disabled while IsSaved is True, this menu item then does nothing.
		SaveToolStripButton.PerformClick()
	End Sub

	Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
		Try
			Close()
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub OperationUndoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationUndoToolStripMenuItem.Click
		UndoToolStripButton.PerformClick()
	End Sub

	Private Sub OperationRedoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationRedoToolStripMenuItem.Click
		RedoToolStripButton.PerformClick()
	End Sub

	Private Sub OperationOutputToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationOutputToolStripMenuItem.Click
		OutputToolStripButton.PerformClick()
	End Sub

	Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
		Try
			ShowDesignConditionDialog()
		Catch ex As Calculater.ExceedPowerException
			ShowExceedHorsepowerException(ex)
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSettingToolStripMenuItem.Click
		Try
			ShowSettingDialog(Parameter.Settings.OptionSetting)
		Catch ex As Calculater.ExceedPowerException
			ShowExceedHorsepowerException(ex)
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub ToolElectricCurrentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolElectricCurrentToolStripMenuItem.Click
		ElectricCurrentToolStripButton.PerformClick()
	End Sub

	Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
		ShowHelp()
	End Sub

	Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutToolStripMenuItem.Click
		Try
			' Only an OK result changes anything. The debug toolbar and sheet panel are then made
			' to match IsSecretMode as it is after the dialog.
			If ShowVersionDialog(Not Parameter.IsSecretMode, False) = System.Windows.Forms.DialogResult.OK Then
				DebugToolStrip.Visible = Parameter.IsSecretMode
				SheetPanel.Visible = Parameter.IsSecretMode
			End If
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
		Try
			' OKCancel is used here because the user chose to save. The result is not used.
			SaveProject(MessageBoxButtons.OKCancel)
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub UndoToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UndoToolStripButton.Click
		Try
			Undo()
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub RedoToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RedoToolStripButton.Click
		Try
			Redo()
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub OutputToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutputToolStripButton.Click
		Try
			' The two specific exception types are caught before Exception, so each gets its own
			' display.
			Using _dialog As New OutputSelectDialog()
				_dialog.Parameter = Parameter
				_dialog.CurrentHistory = CurrentHistory
				_dialog.ShowDialog(Me)
			End Using
		Catch ex As Sheets.InadequateInputException
			ShowInputException(ex)
		Catch ex As Calculater.IntegrityViolationException
			ShowIntegrityViolationException(ex)
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub InformationToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InformationToolStripButton.Click
		Try
			If InformationToolStripButton.Checked Then
				' The dialog is modeless and reused. It is created again only if it was never made
				' or has been disposed, for example after being closed, and each new instance gets
				' its own FormClosed handler.
				If _information Is Nothing OrElse _information.IsDisposed Then
					_information = New InformationDisplayDialog()
					_information.Parameter = Parameter
					AddHandler _information.FormClosed, AddressOf InformationDisplayWindow_Closed
					' Places the dialog's corner at the center of this window. For example, at
					' (100,50) with size 800x600 it goes to (500,350). Convert.ToInt32 rounds half
					' to even, so 801/2 = 400.5 gives 400.
					_information.Location = New Point(Location.X + Convert.ToInt32(Width / 2), Location.Y + Convert.ToInt32(Height / 2))
				End If
				_information.CurrentOutdoorNo = CurrentOutdoorNo
				_information.Show(Me)
			Else
				' Unchecking the button closes the open dialog.
				_information.Close()
			End If
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub ElectricCurrentToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ElectricCurrentToolStripButton.Click
		Try
			Using _dialog As New ElectricCurrentDialog()
				_dialog.Parameter = Parameter
				_dialog.CurrentHistory = CurrentHistory
				_dialog.CurrentOutdoorNo = CurrentOutdoorNo
				' Only an OK result marks the project unsaved; closing any other way leaves
				' IsSaved as it was.
				If _dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
					IsSaved = False
				End If
			End Using
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub HandToolStripButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HandToolStripButton.CheckedChanged
		UseHandTool = HandToolStripButton.Checked
	End Sub

	Private Sub ZoomOutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomOutToolStripButton.Click
		Try
			If UnitDesignDraw Is Nothing Then
				Return
			End If

			' A step that would reach or pass ZoomMin is clamped to it. With Zoom 0.4 and ZoomMin
			' 0.25, 0.15 is at most 0.25, so Zoom becomes 0.25.
			If UnitDesignDraw.Zoom - 0.25 <= UnitDesignDraw.ZoomMin Then
				UnitDesignDraw.Zoom = UnitDesignDraw.ZoomMin
			Else
				UnitDesignDraw.Zoom -= 0.25F
			End If
			' The combo box shows zoom as a whole percent, for example 0.75 becomes "75". That
			' text is stored as the last good value.
			ZoomToolStripComboBox.Text = String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
			_zoomValue = ZoomToolStripComboBox.Text
		Catch ex As Exception
			ShowException(ex)
		End Try

	End Sub

	Private Sub ZoomInToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomInToolStripButton.Click
		Try
			If UnitDesignDraw Is Nothing Then
				Return
			End If

			' Uses > rather than >=, so a step that lands exactly on ZoomMax is applied as a
			' normal step; only a step beyond it is clamped.
			If UnitDesignDraw.Zoom + 0.25 > UnitDesignDraw.ZoomMax Then
				UnitDesignDraw.Zoom = UnitDesignDraw.ZoomMax
			Else
				UnitDesignDraw.Zoom += 0.25F
			End If
			ZoomToolStripComboBox.Text = String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
			_zoomValue = ZoomToolStripComboBox.Text
		Catch ex As Exception
			ShowException(ex)
		End Try

	End Sub

	Private Sub ZoomToolStripComboBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomToolStripComboBox.GotFocus
		Try
			' Keeps the text shown when editing starts, so KeyDown can put it back after an
			' invalid entry.
			_zoomValue = ZoomToolStripComboBox.Text
		Catch ex As Exception
			ShowException(ex)
		End Try

	End Sub

	Private Sub ZoomToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ZoomToolStripComboBox.KeyDown
		Try
			' Only Enter applies typed text; other keys just edit the box.
			If UnitDesignDraw Is Nothing OrElse e.KeyCode <> Keys.Enter Then
				Return
			End If

			Dim _zoom As Single = 0.0F
			Dim _text As String = ZoomToolStripComboBox.Text
			Dim _temp As Integer = 0
			' Text that is not a whole number, such as "12.5" or an empty box, is replaced by the
			' last good value.
			If Not Integer.TryParse(_text, _temp) Then
				ZoomToolStripComboBox.Text = _zoomValue
				Return
			End If

			' The text is read as a percent: "150" becomes 1.5.
			_zoom = Convert.ToSingle(Integer.Parse(ZoomToolStripComboBox.Text) / 100.0)

			' A value below ZoomMin or above ZoomMax is rejected and the previous text is
			' restored; Zoom is not changed.
			If _zoom < UnitDesignDraw.ZoomMin Then
				ZoomToolStripComboBox.Text = _zoomValue
				Return
			End If

			If _zoom > UnitDesignDraw.ZoomMax Then
				ZoomToolStripComboBox.Text = _zoomValue
				Return
			End If

			UnitDesignDraw.Zoom = _zoom
			_zoomValue = ZoomToolStripComboBox.Text
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub ZoomToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomToolStripComboBox.SelectedIndexChanged
		Try

			Dim _zoom As Single = 0.0F
			If UnitDesignDraw Is Nothing Then
				Return
			End If

			' Only an Integer SelectedValue sets the zoom, as a percent divided by 100. Either way
			' the zoom buttons are updated from the current Zoom.
			If TypeOf ZoomToolStripComboBox.ComboBox.SelectedValue Is Integer Then
				_zoom = Convert.ToSingle(Convert.ToInt32(ZoomToolStripComboBox.ComboBox.SelectedValue) / 100.0)
				UnitDesignDraw.Zoom = _zoom
			End If

			ZoomOutToolStripButton.Enabled = UnitDesignDraw.Zoom > UnitDesignDraw.ZoomMin
			ZoomInToolStripButton.Enabled = UnitDesignDraw.Zoom < UnitDesignDraw.ZoomMax
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Private Sub ZoomToolStripComboBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomToolStripComboBox.TextChanged
		Try
			' Runs on every text change, including text set by the zoom buttons, so each button is
			' enabled only while Zoom can still move toward its limit.
			ZoomOutToolStripButton.Enabled = UnitDesignDraw.Zoom > UnitDesignDraw.ZoomMin
			ZoomInToolStripButton.Enabled = UnitDesignDraw.Zoom < UnitDesignDraw.ZoomMax
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub
End Class
