' Supplies the menu, toolbar and form-lifecycle handlers of the unit connection wizard window.
' Menu items forward to toolbar buttons through PerformClick or PerformButtonClick, so each
' action's logic lives only in the button handler. The refresh, saved and changed flags set on
' this window are copied to the owner BaseWindow when the form closes, and the owner is shown
' again. Navigating forward hides this window and shows the next one with this window as its
' owner, which ties the wizard steps into a chain. Saving and closing go through command objects
' that run Check as their validation step.
Imports VALRIVIA.Framework.Common
Imports VALRIVIA.Framework.UI.Forms.Control

Imports Midarel.St.Calculater
Imports Midarel.St.Converter
Imports Midarel.St.Sheets

Partial Public Class UnitConnectionWindow
	Inherits WizardWindow

	#Region "IsSaved"
	''' <summary>
	''' The saved state has no field of its own: it is read from whether the save button is enabled,
	''' so an enabled save button means unsaved changes.
	''' </summary>
	Public Overloads Overrides Property IsSaved() As Boolean
		Get
			Return Not SaveToolStripButton.Enabled
		End Get
		Set(value As Boolean)
			' Returning early when the value is unchanged keeps OnPropertyChanged from firing for
			' assignments that change nothing.
			If IsSaved = value Then
				Exit Property
			End If
               ' The button and the File menu item are toggled together so that both save entry
               ' points always agree with IsSaved.
               SaveToolStripButton.Enabled = Not value
               FileSaveToolStripMenuItem.Enabled = Not value
			OnPropertyChanged(Function() IsSaved)
		End Set
	End Property
	#End Region ' IsSaved

	#Region "Constructor"
	Public Sub New()
		InitializeComponent()
		' Event handlers are wired only after InitializeComponent, because the controls they
		' attach to must exist first.
		AddEventHandler()
	End Sub
	#End Region ' Constructor

	#Region "VisibleChanged"
	Private Sub UnitConnectionWindow_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
		Try
			' The state is rebuilt each time the window becomes visible, but only if the shared
			' settings exist. Otherwise, including when the window is hidden, the view state and
			' solver are released.
			If Me.Visible AndAlso Parameter.Settings IsNot Nothing Then
				Me.InitializeState()
				Me.ChangeControlEnabled()
			Else
				Me._viewState = Nothing
				Me._solver = Nothing
			End If
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' VisibleChanged

	#Region "FormClosing"
	Private Sub UnitConnectionWindow_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Try
			' Closing runs through a ClosingCommand that receives the form-closing arguments, so
			' the command can cancel the close. Check is passed in as its validation step.
			Dim cmd As ClosingCommand = New ClosingCommand(Me, Me.MessageManager)
			cmd.CheckAction = New System.Windows.Forms.MethodInvoker(AddressOf Me.Check)
			cmd.Execute(e)
		Catch ex As InadequateInputException
			Me.ShowInputException(ex)
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' FormClosing

	#Region "FormClosed"
	Private Sub UnitConnectionWindow_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Try
			' No state is handed back when the whole application is exiting.
			If e.CloseReason = CloseReason.ApplicationExitCall Then
				Return
			End If
			' The flags are copied back only when the owner is a BaseWindow. Any other owner is
			' left as it is.
			If Not TypeOf Me.Owner Is BaseWindow Then
				Return
			End If

			Dim ownerWindow As BaseWindow = DirectCast(Me.Owner, BaseWindow)
			ownerWindow.IsRefresh = Me.IsRefresh
			ownerWindow.IsSaved = Me.IsSaved
			ownerWindow.IsChanged = Me.IsChanged
			' When a refresh is requested, the owner is told which history entry to refresh back
			' to, using the GUID of the current history.
			If Me.IsRefresh Then
				ownerWindow.SetRefreshBack(Me.CurrentHistory.Guid)
			End If
			' The owner was hidden when it opened this window through its Next action, so it is
			' shown again here.
			ownerWindow.Show()
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' FormClosed

	#Region "RefreshData"
	Private Sub UnitConnectionWindow_RefreshData(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.RefreshData
		Try
			Me.SetOutdoorTemperature()
			Me.RefreshConnectedInfo()
			Me.ChangeControlEnabled()
			' StoreState runs last, so the stored state captures the outdoor temperature,
			' connected information and control states that were just refreshed.
			Me.StoreState()
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' RefreshData

	#Region "RefreshBack"
	Private Sub UnitConnectionWindow_RefreshBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.RefreshBack
		Try
			Me.Initialize()
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' RefreshBack

	#Region "UnitChanged"
	Private Sub UnitConnectionWindow_UnitChanged(ByVal sender As System.Object, ByVal e As UnitChangedEventArgs) Handles Me.UnitChanged
		Try
			' Initializing stays true while the outdoor temperature is reapplied, and the Finally
			' block resets it even if that step throws.
			Me.Initializing = True
			Me.SetOutdoorTemperature()
		Catch ex As Exception
			Me.ShowException(ex)
		Finally
			Me.Initializing = False
		End Try
	End Sub
	#End Region ' UnitChanged

	#Region "FileSave"
	Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
		Me.SaveToolStripButton.PerformClick()
	End Sub
	#End Region ' FileSave

	#Region "FileExit"
	Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
		Try
			' Exiting asks the owner for a refresh and a return to the top. The owner receives
			' IsRefresh through the FormClosed handler above.
			Me.IsRefresh = True
			Me.IsReturnTop = True
			Me.Close()
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' FileExit

	#Region "Operation"
	Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
		Me.BackToolStripSplitButton.PerformButtonClick()
	End Sub

	Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
		Me.NextToolStripSplitButton.PerformButtonClick()
	End Sub

	Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCreateToolStripMenuItem.Click
		Me.CreateToolStripButton.PerformClick()
	End Sub

	Private Sub OperationEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationEditToolStripMenuItem.Click
		Me.EditToolStripButton.PerformClick()
	End Sub

	Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCopyToolStripMenuItem.Click
		Me.CopyToolStripButton.PerformClick()
	End Sub

	Private Sub OperationMultiCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMultiCopyToolStripMenuItem.Click
		Me.MultiCopyToolStripButton.PerformClick()
	End Sub

	Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDeleteToolStripMenuItem.Click
		Me.DeleteToolStripButton.PerformClick()
	End Sub

	Private Sub OperationUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationUpToolStripMenuItem.Click
		Me.UpToolStripButton.PerformClick()
	End Sub

	Private Sub OperationDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDownToolStripMenuItem.Click
		Me.DownToolStripButton.PerformClick()
	End Sub

	Private Sub OperationUndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationUndoToolStripMenuItem.Click
		Me.UndoToolStripButton.PerformClick()
	End Sub

	Private Sub OperationRedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationRedoToolStripMenuItem.Click
		Me.RedoToolStripButton.PerformClick()
	End Sub
	#End Region ' Operation

	#Region "ToolDesignCondition"
	Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
		Try
			Me.ShowDesignConditionDialog()
		Catch ex As ExceedPowerException
			Me.ShowExceedHorsepowerException(ex)
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' ToolDesignCondition

	#Region "ToolSetting"
	Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
		Try
               ' Nothing changes unless the settings dialog is confirmed with OK.
               If Me.ShowSettingDialog(Parameter.Settings.OptionSetting) <> DialogResult.OK Then
                   Return
               End If
               ' All three list editors reset their values and then reapply their sheet style, so
               ' that changed option settings are reflected before the state is rebuilt.
               Me._connectedListEditor.ResetValue()
               Me._selectableListEditor.ResetValue()
               Me._outdoorListEditor.ResetValue()
               Me._connectedListEditor.ChangeSheetStyle()
               Me._selectableListEditor.ChangeSheetStyle()
               Me._outdoorListEditor.ChangeSheetStyle()

               Me.InitializeState()
               Me.ChangeControlEnabled()

               ' A settings change counts as an unsaved modification that the owner must also
               ' refresh.
               Me.IsRefresh = True
               Me.IsSaved = False
           Catch ex As Exception
               Me.ShowException(ex)
           End Try
       End Sub
	#End Region ' ToolSetting

	#Region "HelpContentsIndex"
	Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
		Me.ShowHelp()
	End Sub
	#End Region ' HelpContentsIndex

	#Region "HelpAbout"
	Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
		Me.ShowVersionDialog()
	End Sub
	#End Region ' HelpAbout

	#Region "Save"
	Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
		Try
			' Saving validates through Check and refreshes the connected information through the
			' delegates handed to SaveCommand. Input errors reach the InadequateInputException
			' handler.
			Dim cmd As SaveCommand = New SaveCommand(Me, Me.MessageManager)
               cmd.CheckAction = New System.Windows.Forms.MethodInvoker(AddressOf Me.Check)
               cmd.RefreshConnectedInfoAction = New MethodInvoker(AddressOf RefreshConnectedInfo)
               cmd.Execute()
		Catch ex As InadequateInputException
			Me.ShowInputException(ex)
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
	End Sub
	#End Region ' Save

	#Region "Back"
	Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripSplitButton.ButtonClick
		Try
			' Going back clears IsReturnTop so that the close returns only one step, to the
			' previous window chosen by SetBackWindow.
			Me.IsReturnTop = False

			Me.SetBackWindow()
			Me.Close()
		Catch ex As Exception
			Me.ShowException(ex)
		End Try
       End Sub
#End Region ' Back

#Region "Next"
       Private Sub NextToolStripSplitButton_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripSplitButton.ButtonClick
           Try
               ' The next step needs at least one outdoor row. With zero rows, message EC006 is
               ' shown and navigation stops.
               If Me.OutdoorSheet.MaxRows <= 0 Then
                   Me.MessageManager.Show(MessageId.EC006, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                   Exit Sub
               End If

               ' Check runs before anything is hidden, so an InadequateInputException leaves this
               ' window in place and is reported by the handler below.
               Check()

               Cursor.Current = Cursors.WaitCursor
               Dim nextWindow As BaseWindow = GetNextWindow()
               Me.Hide()
               ' This window is passed as the owner, so its FormClosed-style handback happens when
               ' the next window closes and shows this one again.
               CType(nextWindow, System.Windows.Forms.Form).Show(Me)
               Cursor.Current = Cursors.Default
           Catch ex As InadequateInputException
               Me.ShowInputException(ex)
           Catch ex As Exception
               Me.ShowException(ex)
           End Try
       End Sub
#End Region ' Next

   End Class
