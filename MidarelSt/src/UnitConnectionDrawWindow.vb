' Drives the form where indoor units, joints and FS units are connected to the selected outdoor
' unit on a drawing canvas, and where piping, wiring, blueprint, annotation and list views are
' rendered. Initialize creates the list editors, the graphics object, the pipe controller, the
' design manager and the presenter, and links them together, so every handler that draws or edits
' needs Initialize to have run first. The active row of the outdoor sheet supplies
' CurrentOutdoorNo, the outdoor unit that each draw, check and edit acts on. Edits go through a
' ConnectingChecker that is given three functions: one applies the change, one redraws and records
' undo state and returns True, and one rebuilds the presenter's data and returns False. Zoom is
' kept in step across the combo box text, the canvas Zoom and _zoomValue, which holds the last
' accepted text for rollback.
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Util
Imports VALRIVIA.Framework
Imports Midarel.St.Util.Extensions
Imports Midarel.St.Graphics
Imports Midarel.St.Controller
Imports Midarel.St.Sheets

''' <summary>
''' Overrides the base window's hooks (Initialize, DrawUnit, SetIndoorLists, DropIndoor,
''' CheckCopyIndoor, ResizeGraphic, UpdateUnitList, SettingChangeSuccess, ChangeControlEnabled) and
''' binds each one to this form's sheets, tool buttons and canvas.
''' </summary>
Public Class UnitConnectionDrawWindow
    Inherits DrawWindowBase

    ''' <summary>
    ''' Last zoom text accepted as valid. It is written on combo focus, after the +/- buttons, after
    ''' a Ctrl-scroll and after a good Enter, and it is put back into the combo box when Enter is
    ''' pressed on text that does not parse or that falls outside ZoomMin..ZoomMax.
    ''' </summary>
    Private _zoomValue As String            'Zoomの値を一時保存する
    ''' <summary>
    ''' Starts True so that OutdoorSheet_EnteredCell ignores the cell events raised while Initialize
    ''' fills and selects the outdoor sheet. It is cleared only at the end of Initialize's Try
    ''' block, so if Initialize throws, cell entry stays ignored.
    ''' </summary>
    Private _initializing As Boolean = True 'イベントの処理中フラグ
    ''' <summary>
    ''' True only while DrawUnit runs and reset in its Finally block, so scroll events raised by a
    ''' redraw do not overwrite the zoom text.
    ''' </summary>
    Private _isDrawing As Boolean = False   '再描画処理中フラグ

    ''' <summary>
    ''' 図面を保存したかを取得します。
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' No separate field backs this flag: the document counts as saved exactly when the
            ' save button is disabled, so the button's state is the only record of it.
            Return (Not SaveToolStripButton.Enabled)
        End Get
        Set(ByVal Value As Boolean)
            ' Leaves early when the value is unchanged, so the change notification fires only on a
            ' real change, and only after both the toolbar button and the menu item have been
            ' updated.
            If IsSaved = Value Then Exit Property
            SaveToolStripButton.Enabled = Not Value
            FileSaveToolStripMenuItem.Enabled = Not Value
            OnPropertyChanged(Function() IsSaved)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer's property grid. The getter reads the row ID in column 0 of the
    ''' outdoor sheet's active row. The setter maps an ID back to its row and leaves the selection
    ''' unchanged when the ID has no row (row &lt; 0).
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property CurrentOutdoorNo() As Integer
        Get
            Return OutdoorSheet.GetActiveRowID(0)
        End Get
        Set(ByVal Value As Integer)
            Dim row As Integer = OutdoorSheet.GetIDRow(0, Value)
            If row < 0 Then Return
            OutdoorSheet.SetSelectedRange(row, row)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer. When the outdoor list editor has no current value this returns
    ''' UnitTypes.None rather than failing on a null setting.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property CurrentOutdoorUnitType() As Midarel.UnitTypes
        Get
            Dim outdoor As Midarel.Entity.OutdoorSetting = _outdoorListEditor.GetValue()
            If outdoor Is Nothing Then Return UnitTypes.None
            Return outdoor.UnitType
        End Get
    End Property

    ''' <summary>
    ''' The drop-down handlers are attached after InitializeComponent because the Back and Next
    ''' drop-down items only exist once the designer code has created them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Call AddEventHandler()
    End Sub

#Region "フォームコントロールイベントのハンドル"
    ''' <summary>
    ''' ClosingCommand decides whether the close may proceed and can cancel it through e. If the
    ''' command throws, the message is shown and the close is cancelled, so the window stays open
    ''' instead of closing in an unknown state.
    ''' </summary>
    Private Sub UnitConnectionDrawWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim command As New ClosingCommand(Me, MessageManager)
            command.Execute(e)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Hands this form's state back to the window that opened it. Nothing is handed back when the
    ''' whole application is exiting or when the owner is not a BaseWindow, for example when the
    ''' form was shown without an owner.
    ''' </summary>
    Private Sub UnitConnectionDrawWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub
            If Not TypeOf Owner Is BaseWindow Then Exit Sub
            Dim baseWindow As BaseWindow = DirectCast(Owner, BaseWindow)
            ' The refresh, saved and changed flags are copied before the owner is shown again, so
            ' the owner starts from this form's edits. On refresh the owner is also given the
            ' current history's Guid. The owner is shown here because moving forward hides a
            ' window (see NextToolStripSplitButton_ButtonClick).
            baseWindow.IsRefresh = IsRefresh
            baseWindow.IsSaved = IsSaved
            baseWindow.IsChanged = IsChanged
            If IsRefresh Then Call baseWindow.SetRefreshBack(CurrentHistory.Guid)
            baseWindow.Show()
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A RefreshBack request rebuilds everything through Initialize: editors, graphics, presenter,
    ''' lists and the drawing.
    ''' </summary>
    Private Sub UnitConnectionDrawWindow_RefreshBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RefreshBack
        Try
            Call Initialize()
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws first and then calls StoreState, so the undo snapshot records the refreshed drawing.
    ''' A failure is written to the trace and shown as the generic ProcessingFailed message rather
    ''' than as the raw exception.
    ''' </summary>
    Private Sub UnitConnectionDrawWindow_RefreshData(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RefreshData
        Try
            Call DrawUnit()

            Call StoreState()
        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageManager.Show(MessageID.ProcessingFailed, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' While the form is minimized its size does not reflect the layout, so the splitter's button
    ''' extent keeps the last normal width until the form is restored.
    ''' </summary>
    Private Sub UnitConnectionDrawWindow_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        Me.UnitListSplitter.ButtonExtent = Me.Size.Width
    End Sub

    ''' <summary>
    ''' The menu item only clicks the toolbar button, so saving has one implementation. The Back,
    ''' Next, Undo, Redo and electric-current menu items below work the same way.
    ''' </summary>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        Call SaveToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' The flags are set before Close because they are read while the form closes; FormClosed, for
    ''' example, copies IsRefresh to the owner.
    ''' </summary>
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            Me.IsRefresh = True
            Me.IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
        BackToolStripSplitButton.PerformButtonClick()
    End Sub

    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
        NextToolStripSplitButton.PerformButtonClick()
    End Sub

    Private Sub OperationUndoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationUndoToolStripMenuItem.Click
        UndoToolStripButton.PerformClick()
    End Sub

    Private Sub OperationRedoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationRedoToolStripMenuItem.Click
        RedoToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' ExceedPowerException gets its own dedicated dialog; every other failure goes through the
    ''' generic exception display.
    ''' </summary>
    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try
            Call Me.ShowDesignConditionDialog()
        Catch ex As Midarel.St.Calculater.ExceedPowerException
            Call ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            Call Me.ShowSettingDialog(Me.Parameter.Settings.OptionSetting)
        Catch ex As Midarel.St.Calculater.ExceedPowerException
            Call ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ToolElectricCurrentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolElectricCurrentToolStripMenuItem.Click
        Call ElectricCurrentToolStripButton.PerformClick()
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        Call Me.ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        Try
            ' IsSecretMode is read again after an OK result, so the debug toolbar matches whatever
            ' value the flag holds once the dialog has closed.
            If Me.ShowVersionDialog(Not Me.Parameter.IsSecretMode, False) = DialogResult.OK Then
                Me.DebugToolStrip.Visible = Me.Parameter.IsSecretMode
            End If
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' IsReturnTop is cleared and the back target is chosen from the checked drop-down item before
    ''' Close, so the closing logic sees which window to return to.
    ''' </summary>
    Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackToolStripSplitButton.ButtonClick
        Try
            Me.IsReturnTop = False
            Call Me.SetBackWindow()

            Call Me.Close()
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub NextToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextToolStripSplitButton.ButtonClick
        Try
            ' The next window is resolved before this form is hidden, so an exception from
            ' GetNextWindow leaves this form visible. Showing it with Me as the argument makes
            ' this form its Owner.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim nextWindow As BaseWindow = GetNextWindow()
            Call Me.Hide()
            Call nextWindow.Show(Me)

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ドロップダウンにあるアイテムのクリックイベント
    ''' </summary>
    Protected Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Makes the items of one split button's drop-down act like radio buttons: the clicked item
        ' is checked and every other menu item in the same drop-down is unchecked. Separators and
        ' other non-menu items are skipped. The OwnerItem cast relies on AddEventHandler attaching
        ' this handler only to items of the Back and Next split buttons.
        Try
            Dim selectedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            Dim ownerMenu As ToolStripSplitButton = DirectCast(selectedItem.OwnerItem, ToolStripSplitButton)

            For Each item As ToolStripItem In ownerMenu.DropDownItems
                If TypeOf item Is ToolStripMenuItem Then
                    Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                    menuItem.Checked = (selectedItem Is menuItem)
                End If
            Next

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ' SaveCommand is handed RefreshConnectedInfo as a callback, which lets it refresh the
            ' connected list and redraw. ApplicationException goes through
            ' ShowApplicationException; anything else goes through ShowException.
            Dim command As New SaveCommand(Me, Me.MessageManager)
            command.RefreshConnectedInfoAction = AddressOf RefreshConnectedInfo
            Call command.Execute()

        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UndoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripButton.Click
        Try
            Call Me.Undo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub RedoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RedoToolStripButton.Click
        Try
            Call Me.Redo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ElectricCurrentToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElectricCurrentToolStripButton.Click
        Try
            ' The dialog works on the shared Parameter and CurrentHistory for the current outdoor
            ' unit. Only an OK result marks the document unsaved. Using disposes the dialog
            ' whatever the result.
            Using dlg As New ElectricCurrentDialog
                dlg.Parameter = Parameter
                dlg.CurrentHistory = CurrentHistory
                dlg.CurrentOutdoorNo = CurrentOutdoorNo
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    IsSaved = False
                End If
            End Using
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub HandToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandToolStripButton.CheckedChanged
        ' The hand-tool flag mirrors the button's checked state, so the two cannot drift apart.
        UseHandTool = HandToolStripButton.Checked
    End Sub

    Private Sub ZoomOutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripButton.Click
        Try
            If UnitDesignDraw Is Nothing Then Exit Sub
            ' Zooms out in steps of 0.25 and clamps at ZoomMin. Example with ZoomMin at 0.25: Zoom
            ' 1.0 becomes 0.75; Zoom 0.5 gives 0.25, which is <= 0.25, so Zoom is set to ZoomMin.
            If UnitDesignDraw.Zoom - 0.25 <= UnitDesignDraw.ZoomMin Then
                UnitDesignDraw.Zoom = UnitDesignDraw.ZoomMin
            Else
                UnitDesignDraw.Zoom -= 0.25F
            End If
            ' The combo box shows Zoom as a whole-number percentage, so 0.75 gives "75".
            ' _zoomValue follows, so a later bad Enter rolls back to this value.
            ZoomToolStripComboBox.Text = String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
            _zoomValue = ZoomToolStripComboBox.Text
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ZoomInToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripButton.Click
        Try
            If UnitDesignDraw Is Nothing Then Exit Sub
            ' Zooms in in steps of 0.25 and clamps at ZoomMax. Because the test is strict, a step
            ' that lands exactly on the maximum is applied: with ZoomMax 2.0, Zoom 1.75 + 0.25 =
            ' 2.0 is not > 2.0, so it becomes 2.0 by the addition.
            If UnitDesignDraw.Zoom + 0.25 > UnitDesignDraw.ZoomMax Then
                UnitDesignDraw.Zoom = UnitDesignDraw.ZoomMax
            Else
                UnitDesignDraw.Zoom += 0.25F
            End If
            ZoomToolStripComboBox.Text = String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
            _zoomValue = ZoomToolStripComboBox.Text
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ZoomToolStripComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.GotFocus
        Try
            ' Takes a snapshot of the text on focus, so the KeyDown handler can put it back if the
            ' user types something invalid.
            _zoomValue = ZoomToolStripComboBox.Text
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ZoomToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ZoomToolStripComboBox.KeyDown
        Try
            If UnitDesignDraw Is Nothing Then Exit Sub
            ' Only Enter commits the text. Integer.TryParse rejects text such as "75%" or "7.5",
            ' and the previous accepted text is restored.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            Dim zoomValue As Single = 0
            Dim strValue As String = ZoomToolStripComboBox.Text
            Dim intValue As Integer = 0
            If Not Integer.TryParse(strValue, intValue) Then
                ZoomToolStripComboBox.Text = _zoomValue
                Exit Sub
            End If
            ' VB's "/" is floating-point division, so "150" gives 1.5 and "75" gives 0.75 rather
            ' than being truncated.
            zoomValue = CSng(Integer.Parse(ZoomToolStripComboBox.Text) / 100)
            ' A value below ZoomMin or above ZoomMax is refused the same way as unparsable text:
            ' the old text comes back and the canvas zoom is left untouched.
            If zoomValue < UnitDesignDraw.ZoomMin Then
                ZoomToolStripComboBox.Text = _zoomValue
                Exit Sub
            End If
            If zoomValue > UnitDesignDraw.ZoomMax Then
                ZoomToolStripComboBox.Text = _zoomValue
                Exit Sub
            End If
            UnitDesignDraw.Zoom = zoomValue
            _zoomValue = ZoomToolStripComboBox.Text
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ZoomToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.SelectedIndexChanged
        Try
            Dim zoomValue As Single = 0
            If UnitDesignDraw Is Nothing Then Exit Sub
            ' SelectedValue is an Integer only when a list item is picked, for example 200 gives
            ' Zoom 2.0. Typed text does not change the zoom here. The button states are recomputed
            ' either way: zoom-out is disabled at or below ZoomMin, zoom-in at or above ZoomMax.
            If TypeOf ZoomToolStripComboBox.ComboBox.SelectedValue Is Integer Then
                zoomValue = CSng(Convert.ToInt32(ZoomToolStripComboBox.ComboBox.SelectedValue) / 100)
                UnitDesignDraw.Zoom = zoomValue
            End If
            ZoomOutToolStripButton.Enabled = Not (UnitDesignDraw.Zoom <= UnitDesignDraw.ZoomMin)
            ZoomInToolStripButton.Enabled = Not (UnitDesignDraw.Zoom >= UnitDesignDraw.ZoomMax)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ZoomToolStripComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.TextChanged
        Try
            ' Recomputes the +/- button states on every text change, including the text set by the
            ' zoom buttons and by Ctrl-scroll.
            ZoomOutToolStripButton.Enabled = Not (UnitDesignDraw.Zoom <= UnitDesignDraw.ZoomMin)
            ZoomInToolStripButton.Enabled = Not (UnitDesignDraw.Zoom >= UnitDesignDraw.ZoomMax)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the piping drawing for the current outdoor unit. The same sequence is used by the
    ''' wiring, blueprint, system, annotation and list buttons below: refresh the unit buttons,
    ''' rebuild positions, run the piping rule check, render, re-apply the zoom, then recolour the
    ''' connected list.
    ''' </summary>
    Private Sub PipingToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PipingToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' The outdoor number is read once, so the rebuild, the check, the drawing and the
            ' recolouring all act on the same unit even if the sheet selection changes meanwhile.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            ' The rule check returns an optional set of message IDs under the PipingRuleCheck
            ' option. When IDs are present they are shown together as one exclamation message; the
            ' empty case does nothing. Either way the drawing still goes ahead, so these findings
            ' are warnings only.
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            ' The draw object is fetched after RebuildPosition, so the renderer gets the rebuilt
            ' positions.
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            ' Piping and wiring render in Preview mode. The blueprint, system, annotation and list
            ' views switch to Blueprint, and every one of these handlers restores Preview in
            ' Finally, so a failed render does not leave Blueprint mode set for later drawing.
            _graphics.ExportType = ExportType.Preview

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawPipingObject(targetObj, False)
            sw.Stop()

            ' After rendering, the percentage shown in the combo box is applied to the canvas
            ' again, so "125" gives Zoom 1.25. Non-integer text leaves the canvas zoom as the
            ' renderer left it.
            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            ' Recolours the connected-unit rows to match the drawing just produced for this
            ' outdoor unit.
            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            ' These render handlers write the error to the trace and show the raw exception
            ' message under the form caption, unlike the message-ID dialogs used by most other
            ' handlers.
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub WiringToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WiringToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' Same sequence as the piping view, but the wiring renderer takes only the draw object
            ' and rendering stays in Preview mode.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Preview

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawWiringObject(targetObj)
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If
            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub BlueprintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlueprintToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' Blueprint rendering needs ExportType.Blueprint while it draws; Finally restores
            ' Preview.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawBlueprintObject(targetObj)
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub SystemToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' DrawSystemObject takes no draw object, but the position rebuild and the rule check
            ' still run, and only for the current outdoor unit.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawSystemObject()
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub AnnotationToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnnotationToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' Annotates only the current outdoor unit; the draw object goes into a one-element
            ' list because DrawAnnotationObject takes a list.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Dim list As New List(Of Graphics.DrawLineageEntity)
            list.Add(targetObj)
            Me._graphics.DrawAnnotationObject(list)
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub AnnotationAllToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnnotationAllToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' Annotates every outdoor unit, although the position rebuild and the rule check above
            ' cover only the current one.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Dim items As New List(Of DrawLineageEntity)
            ' One draw object per outdoor setting, in the order of the settings collection, all
            ' passed to a single annotation call.
            For Each outdoor As Midarel.Entity.OutdoorSetting In Me.Parameter.Settings.OutdoorSettings
                items.Add(Me._designManager.GetDrawObject(outdoor.No))
            Next
            Me._graphics.DrawAnnotationObject(items)
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub SystemListToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemListToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            ' The outdoor-unit and indoor-unit list views below follow the same sequence; each of
            ' the three list renderers takes no draw object.
            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawSystemList()
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub OutdoorListToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutdoorListToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawOutdoorList()
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    Private Sub IndoorListToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IndoorListToolStripButton.Click
        Try
            '接続する室内機または外に対する制御
            ChangeUnitControlEnabled()

            Dim targetOutdoorNo As Integer = CurrentOutdoorNo
            'DrawDataXMLの更新
            Me._designManager.RebuildPosition(targetOutdoorNo)
            Me._pipeController.CheckInfo(Me._designManager.GetDrawObject(targetOutdoorNo), _
                                         Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                (Sub(ids)
                     Call MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                 End Sub), _
                Maybe.EmptyAction)
            Dim targetObj As DrawLineageEntity = Me._designManager.GetDrawObject(targetOutdoorNo)

            _graphics.ExportType = ExportType.Blueprint

            'Stopwatchの追加
            Dim sw As New Stopwatch
            sw.Start()
            Me._graphics.DrawIndoorList()
            sw.Stop()

            Dim strvalue As String = ZoomToolStripComboBox.Text
            Dim Zoomvalue As Integer = 0
            If Integer.TryParse(strvalue, Zoomvalue) Then
                UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
            End If

            Me._connectedListEditor.ChangeConnectedColor(targetOutdoorNo)

        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Preview
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the drawing item that was last targeted on the canvas; the handler does nothing when
    ''' no item is targeted.
    ''' </summary>
    Private Sub DesignDeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DesignDeleteToolStripMenuItem.Click
        Try
            If Me._targetUnitKey Is Nothing Then Exit Sub

            '削除可能かのチェック処理
            Dim parentID As String = ""
            ' parentID starts empty. If it is non-empty after CanDeleteJoint, the target is
            ' re-parented under that ID before the item is removed or converted.
            If Not CanDeleteJoint(Me._targetUnitKey, parentID) Then
                Exit Sub
            End If

            '対象が分岐ジョイントの場合、親ジョイントの存在チェックを行う
            If Not String.IsNullOrEmpty(parentID) Then
                Me._designManager.Reparent(Me.CurrentOutdoorNo, Me._targetUnitKey, parentID)
            End If

            '接続のインジケータ用処理
            Dim connectedPoint As DrawItemEntity = Me._designManager.GetDrawItem(Me.CurrentOutdoorNo, Me._targetUnitKey)
            If connectedPoint Is Nothing Then Exit Sub

            ' Of the three functions, the first applies the change: joints and FS units are
            ' deleted outright, while any other item type is converted in place to a
            ' DataType.Dummy node with number 0 instead of being removed. The second redraws,
            ' records undo state, refreshes lists and buttons, clears the target and source
            ' selection, marks the document unsaved and returns True. The third calls the
            ' presenter's Rebuild and returns False. A False overall result shows CanNotConnect.
            If Not (New Midarel.St.Calculater.ConnectingChecker(Me.Parameter.Settings, Me.Parameter.Equipment, _
                                                    Function()
                                                        Select Case connectedPoint.Type
                                                            Case DataType.Joint, DataType.FSUnit
                                                                Return Me._designManager.DeleteDrawItem(Me.CurrentOutdoorNo, Me._targetUnitKey, True)
                                                            Case Else
                                                                Dim convertInfo As New ConvertInfo(DataType.Dummy, 0)
                                                                Return Me._designManager.ConvertTo(convertInfo, Me.CurrentOutdoorNo, Me._targetUnitKey)
                                                        End Select
                                                    End Function, _
                                                    Function()
                                                        DrawUnit()
                                                        UnitDesignDraw.Focus()
                                                        StoreState()
                                                        SetIndoorLists()
                                                        ChangeUnitControlEnabled()
                                                        Me._targetUnitKey = Nothing
                                                        ClearSourceKey()
                                                        IsSaved = False
                                                        Return True
                                                    End Function, _
                                                    Function()
                                                        Call _presenter.Rebuild(Me.CurrentOutdoorNo)
                                                        Return False
                                                    End Function).CheckAndUpdate) Then

                MessageManager.Show(MessageID.CanNotConnect, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Calculater.ExceedPowerException
            Call ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            MessageManager.Show(MessageID.ProcessingFailed, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "OutdoorSheet"
    Private Sub OutdoorSheet_EnteredCell(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorSheet.EnteredCell
        Try
            ' Cell entry during Initialize is ignored (see _initializing). After the redraw and
            ' the list refresh, focus moves to the canvas so that keyboard and wheel input go to
            ' the drawing.
            If _initializing Then Exit Sub
            ClearSourceKey()     'ソース選択のクリア
            Me.DrawUnit()       '画面描画
            Me.SetIndoorLists() '室内機リストセット
            Me.ChangeUnitControlEnabled()
            Me.UnitDesignDraw.Focus()
        Catch ex As Exception
            Call Midarel.Common.Trace.Write(ex)
            Me.MessageManager.Show(MessageID.ProcessingFailed, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub OutdoorSheet_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles OutdoorSheet.CellDoubleClick
        Try
            ' The dialog shares this form's list editors. SetParentRefreshBack runs whatever
            ' result the dialog returns.
            Using outdoorDialog As New OutdoorUnitDialog(_outdoorListEditor, _connectedListEditor, EditMode.Edit)
                outdoorDialog.Parameter = Parameter
                outdoorDialog.ShowDialog(Me)
                Call SetParentRefreshBack()
            End Using
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub
#End Region

#Region "ConnectedSheet"
    Private Sub ConnectedSheet_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles ConnectedSheet.CellDoubleClick
        Try
            ' Opens the indoor-unit dialog in edit mode for the current outdoor unit, sharing the
            ' same list editors as the outdoor dialog.
            Using dialog As New IndoorUnitDialog(_outdoorListEditor, _connectedListEditor)
                dialog.Parameter = Me.Parameter
                dialog.Mode = EditMode.Edit
                dialog.CurrentOutdoorNo = Me.CurrentOutdoorNo

                dialog.ShowDialog(Me)
                Call SetParentRefreshBack()
            End Using
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    Private Sub ConnectedSheet_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ConnectedSheet.MouseDown
        Try
            ' A left-button press inside one of the sheet's drag-start areas starts a copy drag of
            ' the text "<indoor type value>:<row ID>", taken from column 0 of the active row.
            ' DropIndoor later splits this text into drop(0) and drop(1).
            If Not e.Button = Windows.Forms.MouseButtons.Left Then Exit Sub
            Dim hitRange As GrapeCity.Win.ElTabelle.Range
            Dim area As GrapeCity.Win.ElTabelle.SheetArea
            area = ConnectedSheet.HitTest(e.Location, hitRange)
            If ConnectedSheet.DragDropStartArea.Contains(area) Then
                Dim data As String = String.Format("{0}:{1}", _
                                                   Convert.ToInt32(DataType.Indoor), _
                                                   ConnectedSheet.GetActiveRowID(0))
                ConnectedSheet.DoDragDrop(data, DragDropEffects.Copy)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region
#Region "JointButton"
    ''' <summary>
    ''' All joint buttons share this handler; each button's Tag provides the number that travels
    ''' with the drag.
    ''' </summary>
    Private Sub JointButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles JointButton8.MouseDown, JointButton4.MouseDown, JointButton2.MouseDown
        Try
            Call StartDrag(DataType.Joint, DirectCast(sender, Button))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub
#End Region
#Region "FSUnitButton"
    ''' <summary>
    ''' All FS unit buttons share this handler; each sends DataType.FSUnit together with its own
    ''' Tag.
    ''' </summary>
    Private Sub btnFSUnit_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FSUnitButton1.MouseDown, FSUnitButton4.MouseDown, FSUnitButton6.MouseDown, FSUnitButtonLongPipe.MouseDown
        Try
            Call StartDrag(DataType.FSUnit, DirectCast(sender, Button))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' The new extent is forced to the panel's current height, so dragging the splitter cannot
    ''' resize the unit list.
    ''' </summary>
    Private Sub UnitListSplitter_SplitterDragging(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.SplitterDraggingEventArgs) Handles UnitListSplitter.SplitterDragging
        e.NewTargetExtent = e.TargetControl.Height
    End Sub

    Private Sub UnitDesignDraw_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitDesignDraw.Scroll
        Try
            ' Scroll events from a redraw are skipped. Only a scroll made with Ctrl held copies
            ' the canvas zoom into the combo box and the rollback value, so for example 1.5 shows
            ' as "150".
            If _isDrawing Then Exit Sub
            'CTRLキーが押されていない場合は処理をしない
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                ZoomToolStripComboBox.Text = String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
                _zoomValue = ZoomToolStripComboBox.Text
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Order matters here: the editors, graphics, controller and design manager must exist before
    ''' the presenter receives them, and the presenter must be set up before DrawUnit, which
    ''' delegates to it. BeginUpdate/EndUpdate batch the connected sheet's updates, and EndUpdate
    ''' runs even if a step throws.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        CanCopy = False

        _initializing = True

        'ツールバーのチェック状態を設定
        DebugToolStrip.Visible = Parameter.IsSecretMode

        Try
            ConnectedSheet.BeginUpdate()

            ' Fresh editors, graphics, controller and design manager are created on every
            ' Initialize, so a RefreshBack drops any cached drawing state.
            Me._connectedListEditor = New IndoorListEditor(ConnectedSheet, Parameter.Settings, Parameter.Equipment)
            Me._outdoorListEditor = New OutdoorListEditor(OutdoorSheet, Parameter.Settings, Parameter.Equipment)
            Me._connectedListEditor.ChangeSheetStyle()
            Me._outdoorListEditor.ChangeSheetStyle()
            Me._graphics = New Graphics.UnitGraphics(UnitDesignDraw, Me.Parameter.Settings, Me.Parameter.Equipment)
            Me._pipeController = New Controller.PipeController(Me.Parameter.Settings, Me.Parameter.Equipment)
            Me._designManager = New Graphics.DesignManager(Me.Parameter.Settings, Me.Parameter.Equipment)
            Me._presenter = New DrawWindowPresenter(Me)
            With Me._presenter
                .DesignManager = Me._designManager
                .MessageManager = Me.MessageManager
                .Graphics = Me._graphics
                .Parameter = Me.Parameter
                .PipeController = Me._pipeController
                .UnitDesignDraw = Me.UnitDesignDraw
            End With
            Me.ConnectedSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.ConnectedIndoorUnitList

            ' Row 0 is selected after the outdoor sheet is filled, so CurrentOutdoorNo has a unit
            ' before the first draw. With no rows, nothing is selected.
            Me._outdoorListEditor.SetValue()
            If OutdoorSheet.Rows.Count > 0 Then OutdoorSheet.SetSelectedRange(0, 0)
            Me.DrawUnit()            'リスト用シートの設定
            Me.SetIndoorLists()

            ' Selecting the item whose value is 100 raises SelectedIndexChanged, and that handler
            ' sets the canvas zoom to 1.0 and updates the +/- buttons.
            ZoomToolStripComboBox.ComboBox.SelectedValue = 100

            HandToolStripButton.Checked = UseHandTool

            'コントロールの状態を設定
            ChangeControlEnabled()
            ChangeUnitControlEnabled()
            SetMenuItemCheck()

            ' Reached only when every step above succeeded; from here on, outdoor cell entry
            ' triggers redraws.
            _initializing = False
        Finally
            ConnectedSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the connected sheet with the units of the current outdoor unit and then colours them.
    ''' The updates are batched, and EndUpdate runs even if filling fails.
    ''' </summary>
    Protected Overrides Sub SetIndoorLists()
        Try
            ConnectedSheet.BeginUpdate()
            Me._connectedListEditor.SetListConnected(Me.CurrentOutdoorNo)
            Me._connectedListEditor.ChangeConnectedColor(Me.CurrentOutdoorNo)
        Finally
            ConnectedSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Updates the joint buttons first, then the FS unit buttons, both from the current outdoor
    ''' unit's setting.
    ''' </summary>
    Private Sub ChangeUnitControlEnabled()
        ChangeJointControlEnabled()
        ChangeFSUnitControlEnabled()
    End Sub

    Private Sub ChangeJointControlEnabled()
        ' The joint buttons are enabled unless the current outdoor unit's indoor selection mode is
        ' FreeDesign.
        Dim outdoor As Midarel.Entity.OutdoorSetting = Me.Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        JointButton2.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign)
        JointButton4.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign)
        JointButton8.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign)
    End Sub

    Private Sub ChangeFSUnitControlEnabled()
        ' Each FS unit button also needs the outdoor unit type to allow that kind of FS unit:
        ' single-port for button 1, multi-port for buttons 4 and 6, and long-pipe for the
        ' long-pipe button.
        Dim outdoor As Midarel.Entity.OutdoorSetting = Me.Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        FSUnitButton1.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign) AndAlso (outdoor.UnitType.IsConnectableFSUnit)
        FSUnitButton4.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign) AndAlso (outdoor.UnitType.IsConnectableMultiPortFSUnit)
        FSUnitButton6.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign) AndAlso (outdoor.UnitType.IsConnectableMultiPortFSUnit)
        FSUnitButtonLongPipe.Enabled = (outdoor.IndoorSelectionMode <> IndoorSelectionMode.FreeDesign) AndAlso (outdoor.UnitType.IsConnectableLongPipeFSUnit)
    End Sub

    ''' <summary>
    ''' そのデータの上位接点となるDrawItemEntityを返す
    ''' </summary>
    Private Function GetUpperDrawItem(ByVal key As String, ByVal dataType As DataType) As Graphics.DrawItemEntity
        ' Looks up the upper connection point of a key, always within the current outdoor unit.
        Return _designManager.GetUpperDrawItem(CurrentOutdoorNo, key, dataType)
    End Function

    Protected Overrides Sub DrawUnit()
        ' The unit buttons are updated both before and after the presenter draws, so the second
        ' pass reflects the state after the redraw and the list refresh.
        _isDrawing = True

        Try
            ChangeUnitControlEnabled()
            _presenter.DrawUnit(CurrentOutdoorNo)
            SetIndoorLists()
            ChangeUnitControlEnabled()
        Finally
            _isDrawing = False
        End Try
    End Sub

    Private Sub StartDrag(ByVal type As DataType, ByVal btn As Button)
        ' The drag text is "<DataType value>:<button Tag>". The Tag must be set, because calling
        ' ToString on a missing Tag throws.
        Dim data As String = String.Format("{0}:{1}", Convert.ToInt32(type), btn.Tag.ToString)
        btn.DoDragDrop(data, DragDropEffects.Copy)
    End Sub

    Protected Overrides Sub DropIndoor(ByVal destinationKey As String, ByVal drop() As String, ByVal dropPoint As System.Drawing.Point)
        ' drop(0) is the dropped item's type and drop(1) is its number, as built by StartDrag or
        ' the connected sheet's MouseDown. The number is parsed with the invariant culture.
        Dim indoorNo As Integer = Integer.Parse(drop(1), System.Globalization.CultureInfo.InvariantCulture)
        Dim indoor As Midarel.Entity.IndoorSetting
        indoor = Parameter.Settings.ZoneSetting.GetIndoorSetting(indoorNo)

        Dim indoorState As St.Entity.IndoorDetails
        indoorState = New St.Entity.IndoorDetails(indoor, Parameter.Settings, Parameter.Equipment)
        ' Dropping on a key that starts with "J" or "F" an indoor unit that cannot become the
        ' first unit asks for confirmation, and a No answer cancels the drop.
        If Not indoorState.CanBecomeFirst _
            AndAlso (destinationKey.StartsWith("J") OrElse destinationKey.StartsWith("F")) _
            AndAlso MessageManager.Show(MessageID.CanNotJointFirst, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Keys starting with "D" connect without asking. Any other key asks DropToJoin, and every
        ' answer except No goes ahead.
        If destinationKey.StartsWith("D") OrElse _
           MessageManager.Show(MessageID.DropToJoin, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then
            ' The first function converts the destination node into the dropped type and number.
            ' On failure this method throws an ApplicationException carrying the CanNotConnect
            ' text, whereas the delete handler shows that message itself.
            If Not (New Midarel.St.Calculater.ConnectingChecker(Me.Parameter.Settings, Me.Parameter.Equipment, _
                                                    Function()
                                                        Dim convertInfo As New ConvertInfo(CType(Integer.Parse(drop(0)), DataType), Integer.Parse(drop(1)))
                                                        Return Me._designManager.ConvertTo(convertInfo, Me.CurrentOutdoorNo, destinationKey)
                                                    End Function, _
                                                    Function()
                                                        DrawUnit()
                                                        UnitDesignDraw.Focus()
                                                        StoreState()
                                                        IsSaved = False
                                                        Return True
                                                    End Function, _
                                                    Function()
                                                        Call _presenter.Rebuild(Me.CurrentOutdoorNo)
                                                        Return False
                                                    End Function).CheckAndUpdate) Then
                Throw New ApplicationException(Me.MessageManager.GetMessage(MessageID.CanNotConnect))
            End If
        End If
    End Sub

    Protected Overrides Function CheckCopyIndoor(ByVal sourceKey As String) As Boolean
        ' The active outdoor row's Tag must hold an OutdoorSetting; a row without one refuses the
        ' copy, and otherwise the presenter decides.
        If Not TypeOf (OutdoorSheet.Rows(OutdoorSheet.ActivePosition.Row).Tag) Is Midarel.Entity.OutdoorSetting Then Return False
        Dim targetOutdoor As Midarel.Entity.OutdoorSetting = _
            DirectCast(OutdoorSheet.Rows(OutdoorSheet.ActivePosition.Row).Tag, Midarel.Entity.OutdoorSetting)
        Return _presenter.CheckCopyIndoor(sourceKey, targetOutdoor)
    End Function

    ''' <summary>
    ''' Both overloads only forward to the presenter, one for a single indoor number and one for a
    ''' sequence of them.
    ''' </summary>
    Private Function CheckOutdoorCapacity(ByVal unitNo As Integer, ByVal indoorNo As Integer, ByVal isAdd As Boolean) As Boolean
        Return _presenter.CheckOutdoorCapacity(unitNo, indoorNo, isAdd)
    End Function

    Private Function CheckOutdoorCapacity(ByVal unitNo As Integer, ByVal indoorNo As IEnumerable(Of Integer), ByVal isAdd As Boolean) As Boolean
        Return _presenter.CheckOutdoorCapacity(unitNo, indoorNo, isAdd)
    End Function

    ''' <summary>
    ''' Attaches the radio-style handler to every menu item in the Back and Next drop-downs. Only
    ''' items that exist at this point are covered, and separators are skipped.
    ''' </summary>
    Private Sub AddEventHandler()
        Dim dropDownSource As ToolStripItemCollection() = New ToolStripItemCollection() _
            {BackToolStripSplitButton.DropDownItems, _
             NextToolStripSplitButton.DropDownItems}
        For Each dropDown As ToolStripItemCollection In dropDownSource
            For Each item As ToolStripItem In dropDown
                If TypeOf (item) Is ToolStripMenuItem Then
                    Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                    AddHandler menuItem.Click, AddressOf DropDownToolStripMenuItem_Click
                End If
            Next
        Next
    End Sub

    Protected Overrides Sub ChangeControlEnabled()
        ' Each toolbar button copies the enabled state of its menu item, so the two stay in step
        ' with the base class's CanUndo and CanRedo.
        OperationUndoToolStripMenuItem.Enabled = CanUndo
        UndoToolStripButton.Enabled = OperationUndoToolStripMenuItem.Enabled
        OperationRedoToolStripMenuItem.Enabled = CanRedo
        RedoToolStripButton.Enabled = OperationRedoToolStripMenuItem.Enabled
        ' Both Next targets need at least one zone child and at least one outdoor setting; if
        ' either count is zero, both targets are disabled.
        Dim hasZone As Boolean = (Me.Parameter.Settings.ZoneSetting.Children.Count <> 0)
        Dim hasOutdoor As Boolean = (Me.Parameter.Settings.OutdoorSettings.Count <> 0)
        NextCentralControllerToolStripMenuItem.Enabled = (hasZone And hasOutdoor)
        NextPrintSysmteCheckToolStripMenuItem.Enabled = (hasZone And hasOutdoor)
    End Sub

    Private Function GetNextWindow() As BaseWindow
        Dim nextWindowRole As WizardWindowRole = WizardWindowRole.None

        ' The first checked item wins. If neither item is checked, WizardWindowRole.None is passed
        ' to the navigator.
        Select Case True 'Check an object reference, but true case(first true)
            Case (NextCentralControllerToolStripMenuItem.Checked)
                nextWindowRole = WizardWindowRole.BmsSetting
            Case (NextPrintSysmteCheckToolStripMenuItem.Checked)
                nextWindowRole = WizardWindowRole.PrintAndCheck
        End Select

        Return WizardNavigator.GetNextWindow(nextWindowRole, Me)
    End Function

    Private Sub SetBackWindow()
        Dim backWindowRole As WizardWindowRole = WizardWindowRole.None

        ' Same first-checked rule for the Back drop-down, falling back to WizardWindowRole.None.
        Select Case True 'Check an object reference, but true case(first true)
            Case (BackIndoorListToolStripMenuItem.Checked)
                backWindowRole = WizardWindowRole.IndoorList
            Case (BackUnitConnectionToolStripMenuItem.Checked)
                backWindowRole = WizardWindowRole.UnitConnection
        End Select

        WizardNavigator.SetBackWindow(backWindowRole, Me)
    End Sub

    ''' <summary>
    ''' Makes sure each drop-down has a valid choice: if no menu item is both checked and enabled,
    ''' the first menu item is checked. For example, if the only checked Next item was disabled by
    ''' ChangeControlEnabled, the first item becomes checked.
    ''' </summary>
    Private Sub SetMenuItemCheck()
        Dim dropDownSource As ToolStripItemCollection() = New ToolStripItemCollection() _
            {BackToolStripSplitButton.DropDownItems, _
             NextToolStripSplitButton.DropDownItems}
        For Each dropDown As ToolStripItemCollection In dropDownSource
            Dim top As ToolStripMenuItem = Nothing
            Dim isChecked As Boolean = False
            For Each item As ToolStripItem In dropDown
                If TypeOf (item) Is ToolStripMenuItem Then
                    Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                    If top Is Nothing Then top = menuItem
                    If menuItem.Checked AndAlso menuItem.Enabled Then
                        isChecked = True
                        Exit For
                    End If
                End If
            Next

            If Not isChecked Then
                top.Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Applies the percentage in the combo box to the canvas again, so "80" gives 0.8. Non-integer
    ''' text leaves the zoom unchanged.
    ''' </summary>
    Protected Overrides Sub ResizeGraphic()
        Dim strvalue As String = ZoomToolStripComboBox.Text
        Dim Zoomvalue As Integer = 0
        If Integer.TryParse(strvalue, Zoomvalue) Then
            UnitDesignDraw.Zoom = CSng(Single.Parse(ZoomToolStripComboBox.Text) / 100)
        End If
    End Sub

    ''' <summary>
    ''' Refreshing the unit list here only means reloading and recolouring the connected sheet for
    ''' the current outdoor unit.
    ''' </summary>
    Protected Overrides Sub UpdateUnitList()
        SetIndoorLists()
    End Sub

    Protected Overrides Sub SettingChangeSuccess()
        ' After the base handling, the list editors reload their values before their sheet styles
        ' are reapplied, so the styles apply to the new rows.
        MyBase.SettingChangeSuccess()

        ' The cached drawing for the current outdoor unit is removed before DrawUnit, so the
        ' redraw is built from the changed settings. Undo history is cleared after that redraw, so
        ' no snapshot from before the change can be restored.
        Me._connectedListEditor.ResetValue()
        Me._outdoorListEditor.ResetValue()

        Me._connectedListEditor.ChangeSheetStyle()
        Me._outdoorListEditor.ChangeSheetStyle()

        'キャッシュは再作成する
        Me._designManager.Remove(CurrentOutdoorNo)

        'ユニットの再描画がないとDrawData.xmlが生成されない
        DrawUnit()

        'アンドゥーリドゥークリア
        InitializeState()

        'コントロールの状態を設定
        ChangeControlEnabled()

        'Refresh
        IsRefresh = True

        'Save
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Save callback: the list is reloaded first, then the cached drawing for the current outdoor
    ''' unit is dropped, so DrawUnit rebuilds it from the saved data.
    ''' </summary>
    Private Sub RefreshConnectedInfo()
        SetIndoorLists()
        _designManager.Remove(CurrentOutdoorNo)
        DrawUnit()
    End Sub


#End Region

End Class
