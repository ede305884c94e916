' Edits an estimate one outdoor unit at a time: the toolbar combo box lists every OutdoorSetting
' in Parameter.Settings, and ChangeSelectedOutdoor binds the chosen one to four sheet editors and
' two selection-tab viewers that all share that one object. ValueChanging handlers run rule checks
' and cancel bad input. ValueChanged handlers sync the editor, call UpdateValues to redraw the
' dependent sheets and clear IsSaved. The Initializing flag silences these handlers while code
' fills sheets, and _comboBoxUpdating silences combo selection while its list is rebuilt. Saving,
' closing and output all run Check, then the three IsConnectable tests, then Regist.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Globalization
Imports Midarel.St.Converter

Public Class SimpleEstimateWindow
    Inherits BaseWindow

    ''' <summary>
    ''' Editors on the estimate tab's sheets. InitializeSheetObject creates them and
    ''' ChangeSelectedOutdoor points them at the outdoor chosen in the combo box.
    ''' </summary>
    Private _systemEditor As Sheets.SystemEstimateEditor
    Private _outdoorEditor As Sheets.OutdoorEstimateEditor
    Private _indoorValueEditor As Sheets.IndoorEstimateValueEditor

    ''' <summary>
    ''' Editors bound to the selection-tab sheets. They receive the same EditOutdoor as the estimate
    ''' editors and are refreshed by UpdateValues, so both tabs show one outdoor's data.
    ''' </summary>
    Private _systemViewer As Sheets.SystemEstimateEditor
    Private _outdoorViewer As Sheets.OutdoorEstimateEditor
    Private _indoorUnitEditor As Sheets.IndoorEstimateUnitEditor

    ''' <summary>
    ''' True while the combo box's DataSource is being rebuilt.
    ''' OutdoorToolStripComboBox_SelectedIndexChanged returns at once while it is set, so the
    ''' rebuild does not reload the sheets.
    ''' </summary>
    Private _comboBoxUpdating As Boolean
    ''' <summary>
    ''' Read by CreateOutdoor to decide PrioritySet, so LoadEquipmentInformation has to run before
    ''' any outdoor is created.
    ''' </summary>
    Private _equipmentInfo As Entity.EquipmentInformation

#Region "Property"

    ''' <summary>
    ''' 保存済みかどうかを設定またはそれを返します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>保存済みの場合、true</returns>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' The saved state has no field of its own. It is read back from the save button, so
            ' the button's Enabled state is the single source of truth.
            Return Not Me.SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' The save button and the menu item are switched together, so both are enabled exactly
            ' when there are unsaved changes.
            Me.SaveToolStripButton.Enabled = Not value
            Me.FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property

#End Region ' Property

#Region "Event"

    ''' <summary>
    ''' フォームクロージング時に実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SimpleEstimateWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An input, integrity or application exception cancels the close so the user can correct
        ' the data. Any other exception is shown but lets the form close.
        Try
            ' Takes the same four actions as the save button's SaveCommand. AndAlso stops at the
            ' first failing test, so later tests, and their dialogs, do not run once one fails.
            ' IsConnectableFreshAir can also change MaxSelectionRate before the others run.
            Dim command As New ClosingCommand(Me, Me.MessageManager) With _
               {
               .CheckAction = AddressOf Check,
               .CanConnectAction = Function() Me.IsConnectableFreshAir() AndAlso Me.IsConnectableHotWater() AndAlso Me.IsConnectableIndoor(),
               .RegisterAction = AddressOf Me.Regist,
               .RefreshConnectedInfoAction = AddressOf Me.RefreshConnectingInfo
            }
            ' Receives the FormClosingEventArgs, so the command itself can cancel the close.
            command.Execute(e)
        Catch inputException As Sheets.InadequateInputException
            Me.ShowInputException(inputException)
            e.Cancel = True
        Catch integrityException As Calculater.IntegrityViolationException
            Me.ShowIntegrityViolationException(integrityException)
            e.Cancel = True
        Catch exApp As ApplicationException
            Me.ShowApplicationException(exApp)
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    Private Sub SimpleEstimateWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' On an application-wide exit the owner window is neither updated nor shown again.
            If e.CloseReason = Windows.Forms.CloseReason.ApplicationExitCall Then
                Return
            End If

            ' State can only be handed back to an owner that is a BaseWindow. Any other owner, or
            ' none, is left alone.
            If Owner Is Nothing OrElse TypeOf Owner Is BaseWindow = False Then
                Return
            End If
            Dim win As BaseWindow = DirectCast(Owner, BaseWindow)
            ' Passes the refresh, saved and changed flags to the owner before showing it, so the
            ' owner knows what happened here.
            win.IsRefresh = IsRefresh
            win.IsSaved = IsSaved
            win.IsChanged = IsChanged
            If IsRefresh = True Then
                ' Only when a refresh was requested does the owner get the current history's Guid
                ' to refresh from.
                win.SetRefreshBack(CurrentHistory.Guid)
            End If
            win.Show()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' つなり情報単位変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SimpleEstimateWindow_UnitChanged(ByVal sender As Object, ByVal e As UnitChangedEventArgs) Handles Me.UnitChanged
        Try
            ' Only the indoor value sheet's entered values are converted to the new unit. The
            ' other sheets are not touched here.
            Me._indoorValueEditor.ConvertInputValue(e.Converter)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

#Region "ToolStripMenu"

    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu item runs the button's Click handler, so both paths share one implementation.
        ' The same holds for the create, delete, output and electric current items below.
        Me.SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            ' IsReturnTop is set before Close, so it is already set when FormClosing runs the
            ' ClosingCommand.
            Me.IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCreateToolStripMenuItem.Click
        Me.CreateToolStripButton.PerformClick()
    End Sub

    Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDeleteToolStripMenuItem.Click
        Me.DeleteToolStripButton.PerformClick()

    End Sub

    Private Sub OperationOutputToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationOutputToolStripMenuItem.Click
        Me.OutputToolStripButton.PerformClick()
    End Sub

    Private Sub ToolElectricCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolElectricCurrentToolStripMenuItem.Click
        Me.ElectricCurrentToolStripButton.PerformClick()
    End Sub

    Private Sub ToolPriceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPriceListToolStripMenuItem.Click
        Try

            ' A design is created for the outdoor being edited before the price list opens, the
            ' same step Regist performs.
            Dim info As New Entity.OutdoorDetails(Me._outdoorEditor.EditOutdoor, Parameter.Settings, Parameter.Equipment)
            Dim designMgr As New Graphics.DesignManager(Parameter.Settings, Parameter.Equipment)
            designMgr.Create(info.No)

            ' The Using block disposes the price list window after its modal dialog closes.
            Using win As PriceListWindow = PriceListNavigator.GetWindow(Me.CurrentHistory, Me.Parameter)
                win.ShowDialog(Me)
            End Using

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click

        Try
            Me.ShowDesignConditionDialog()
        Catch exPower As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(exPower)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub


    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ' The dialog receives the current option settings. Settings that are applied come back
            ' through SettingChangeSuccess.
            Me.ShowSettingDialog(Parameter.Settings.OptionSetting)
        Catch exPower As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(exPower)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

#End Region 'ToolStripMenu

#Region "Help"

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        MyBase.ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        Me.ShowVersionDialog()
    End Sub

#End Region 'Helprelated

    ''' <summary>
    ''' 保存ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ' Unlike closing, a failure here only shows a message. Nothing is cancelled, because
            ' there is no event to cancel.
            Dim command As New SaveCommand(Me, Me.MessageManager) With _
                {
                .CheckAction = AddressOf Check,
                .CanConnectAction = Function() Me.IsConnectableFreshAir() AndAlso Me.IsConnectableHotWater() AndAlso Me.IsConnectableIndoor(),
                .RegisterAction = AddressOf Me.Regist,
                .RefreshConnectedInfoAction = AddressOf Me.RefreshConnectingInfo
                }
            command.Execute()
        Catch inputException As Sheets.InadequateInputException
            Me.ShowInputException(inputException)
        Catch integrityException As Calculater.IntegrityViolationException
            Me.ShowIntegrityViolationException(integrityException)
        Catch exApp As ApplicationException
            Me.ShowApplicationException(exApp)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 生成ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CreateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripButton.Click
        Me.AddIndoor()
    End Sub

    ''' <summary>
    ''' 削除ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Me.DeleteOutdoor()
    End Sub

    ''' <summary>
    ''' 出力ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutputToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputToolStripButton.Click
        Try
            ' Check reports problems by throwing, so the connect tests and Regist below are
            ' skipped when it fails. An ApplicationException from Check, such as the one
            ' CheckAllFAIntakeConnect raises, falls through to the general Exception handler in
            ' this method.
            Me.Check()

            ' OrElse stops at the first failing test, the same order the save and close commands
            ' use. A False result just ends the method, since each test has already shown its own
            ' message.
            If Not Me.IsConnectableFreshAir() OrElse Not Me.IsConnectableHotWater() OrElse Not Me.IsConnectableIndoor() Then
                Return
            End If

            ' Regist runs before the dialog opens, so the output dialog sees the registered
            ' history and the newly created design.
            Me.Regist()


            Using dialog As New OutputSelectDialog
                dialog.Parameter = Me.Parameter
                dialog.CurrentHistory = Me.CurrentHistory
                dialog.ShowDialog(Me)
            End Using
        Catch inputException As Sheets.InadequateInputException
            Me.ShowInputException(inputException)

        Catch integrityException As Calculater.IntegrityViolationException
            Me.ShowIntegrityViolationException(integrityException)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' 電流証明ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ElectricCurrentToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElectricCurrentToolStripButton.Click
        Try
            Using dialog As New ElectricCurrentDialog
                dialog.Parameter = Me.Parameter
                dialog.CurrentHistory = Me.CurrentHistory
                ' The dialog works on the outdoor chosen in the combo box, identified by its No.
                dialog.CurrentOutdoorNo = Me._outdoorEditor.EditOutdoor.No
                If dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' Only a dialog closed with OK counts as a change. Any other result leaves the
                    ' saved state as it was.
                    Me.IsSaved = False
                End If
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub OutdoorPreviousToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorPreviousToolStripButton.Click
        ' ChangeControlEnabled disables this button at index 0, so the index never goes below zero
        ' this way.
        Me.OutdoorToolStripComboBox.SelectedIndex -= 1
    End Sub

    Private Sub OutdoorNextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorNextToolStripButton.Click
        ' The Next button is disabled on the last item, which keeps this within the list.
        Me.OutdoorToolStripComboBox.SelectedIndex += 1
    End Sub

    ''' <summary>
    ''' 室外コンボボックス選択時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorToolStripComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorToolStripComboBox.SelectedIndexChanged
        ' A programmatic rebuild of the list must not reload the sheets. The code doing the
        ' rebuild picks the selection afterwards.
        If Me._comboBoxUpdating Then
            Return
        End If
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The sheets are reloaded for the new outdoor first, then the previous/next and delete
        ' controls are updated for the new index.
        Me.ChangeSelectedOutdoor()
        Me.ChangeControlEnabled()

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub MainTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTabControl.SelectedIndexChanged
        Try
            If Me.MainTabControl.SelectedTab Is Me.SelectionTabPage Then
                ' Moves focus to the indoor unit sheet whenever the selection tab is shown.
                Me.IndoorEstimateUnitSheet.Focus()
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub SystemEstimateSheet_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SystemEstimateSheet.KeyPress
        Try
            ' Only the system sheet's top-left cell (row 0, column 0) filters keys.
            ' InitializeSheetObject also places the cursor there at start-up.
            If Me.SystemEstimateSheet.ActivePosition.Column = 0 Then
                If Me.SystemEstimateSheet.ActivePosition.Row = 0 Then
                    ' Setting Handled to True discards the typed character. So, in this cell, only
                    ' characters that are not invalid in a file name get through.
                    e.Handled = Util.PathUtils.IsInvalidFileNameChars(e.KeyChar)

                End If
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub SystemEstimateSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles SystemEstimateSheet.ValueChanged
        Try
            ' While sheets are being filled by code, value changes are not user edits and must not
            ' be synced back or mark the document unsaved.
            If Me.Initializing Then
                Return
            End If

            ' SyncValue's True result gates both the redraw of dependent sheets and the unsaved
            ' mark. A False result leaves both untouched.
            If Me._systemEditor.SyncValue(e.Position) Then
                Me.UpdateValues()
                Me.IsSaved = False
            End If

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub OutdoorEstimateSheet_ValueChanging(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs) Handles OutdoorEstimateSheet.ValueChanging
        Try
            If Me.Initializing Then
                Return
            End If

            ' Only rows 1, 6, 10 and 11 have checks before a value is accepted. A change in any
            ' other row is let through unchecked.
            Select Case e.Position.Row
                Case 1 '名称
                    Me.OutdoorEstimateSheet_NameValueChanging(e)
                Case 6 ' 高暖房モード
                    Me.OutdoorEstimateSheet_UseHighHeatingModeValueChanging(e)
                Case 10 ' 冷房負荷計算温度
                    Me.OutdoorEstimateSheet_CoolingTemperatureValueChanging(e)
                Case 11 '暖房負荷計算温度
                    Me.OutdoorEstimateSheet_HeatingTemperatureValueChanging(e)
            End Select

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    Private Sub OutdoorEstimateSheet_NameValueChanging(ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs)
        ' An emptied cell arrives as Nothing and is replaced by an empty string, so the name rule
        ' always receives a string.
        If e.Value Is Nothing Then
            e.Value = ""
        End If

        Dim rule As New Connects.Rules.OutdoorUnitNameRule(Me.Parameter.Settings)
        ' The rule receives the outdoor's No together with the proposed name. When it refuses,
        ' message 812 is shown and the edit is cancelled.
        If rule.IsChangeable(Me._outdoorEditor.EditOutdoor.No, e.Value.ToString()) = False Then
            Me.MessageManager.Show(812, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub
    Private Sub OutdoorEstimateSheet_UseHighHeatingModeValueChanging(ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs)
        ' Only column 0 of this row is checked.
        If e.Position.Column = 0 Then
            '高暖房モード
            Dim changer As New Connects.HighHeatingChanger( _
                                                        Me.Parameter.Settings, Me.Parameter.Equipment, Me.MessageManager)
            ' The edit is cancelled when CanChange returns False. The changer is given the
            ' MessageManager, and this handler shows nothing itself.
            e.Cancel = changer.CanChange(Me._outdoorEditor.EditOutdoor, Convert.ToBoolean(e.Value)) = False
        End If
    End Sub

    Private Sub OutdoorEstimateSheet_CoolingTemperatureValueChanging(ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs)
        If e.Position.Column <> 0 Then
            Return
        End If

        ' The rule object is created for every edit, from the current settings and equipment, and
        ' the cell value is converted to Decimal first.
        Dim result As Connects.Rules.LocalRuleMatch = Connects.Rules.TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment).IsChangeableCooling(Convert.ToDecimal(e.Value))
        If result.IsMatch = False Then
            ' The rule's IsOver flag selects message 306; any other mismatch selects 308. Both are
            ' formatted with the rule's cooling value and unit name.
            Dim msgId As Integer = If(result.IsOver = True, 306, 308)
            Dim message As String = Me.MessageManager.GetMessage(msgId, _
                                                                result.Cooling, _
                                                                result.UnitName)
            MessageBox.Show(message, _
                           Me.Text, _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Warning)
            e.Cancel = True
        End If

    End Sub

    Private Sub OutdoorEstimateSheet_HeatingTemperatureValueChanging(ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs)
        If e.Position.Column <> 0 Then
            Return
        End If

        ' Same check as the cooling row, but against the heating limit, with the rule's Heating
        ' value in the message.
        Dim result As Connects.Rules.LocalRuleMatch = Connects.Rules.TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment).IsChangeableHeating(Convert.ToDecimal(e.Value))
        If result.IsMatch = False Then
            Dim msgId As Integer = If(result.IsOver = True, 306, 308)
            Dim message As String = Me.MessageManager.GetMessage(msgId, _
                                                                result.Heating, _
                                                                result.UnitName)
            MessageBox.Show(message, _
                           Me.Text, _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Warning)
            e.Cancel = True
        End If

        ' The farthest-pipe check runs even when the temperature check above has already
        ' cancelled, so both warnings can be shown for one edit.
        Dim rule As New Connects.Rules.FarthestPipeRule(Parameter.Settings, Parameter.Equipment)
        ' The value goes through Decimal and then Double before reaching the rule. The first Match
        ' branch does nothing, and only the second branch warns and cancels.
        rule.Result(Convert.ToDouble(Convert.ToDecimal(e.Value))) _
            .Match(Sub(_unit)
                       Return
                   End Sub,
                   Sub(info)
                       ' Message 709 is filled with the temperature and length from the result,
                       ' each followed by the unit mark of the current view settings.
                       Dim farMessage As String = Me.MessageManager.GetMessage(709, _
                                                                            info.Temperature, _
                                                                            PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.TemperatureUnit), _
                                                                            info.Length, _
                                                                            PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit))
                       MessageBox.Show(farMessage, _
                                        Me.Text, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                       e.Cancel = True
                   End Sub)

    End Sub
    Private Sub OutdoorEstimateSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles OutdoorEstimateSheet.ValueChanged
        Try
            If Initializing Then
                Return
            End If

            ' Same gate as the system sheet: redraw and the unsaved mark only when SyncValue
            ' returns True.
            If Me._outdoorEditor.SyncValue(e.Position) Then
                Me.UpdateValues()

                ' Row 1 holds the outdoor name, which is part of the combo box text. A name change
                ' therefore rewrites that combo item as well.
                If e.Position.Row = 1 Then
                    Me.UpdateComboBoxItem()
                End If

                Me.IsSaved = False
            End If

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ComboListBoxの選択イベント（UserControlではenabaldがうまく動作しないため）
    ''' ComboListBox選択時にkeyActionを実行することでValueChangedのイベント抑制をせずに値反映を防止
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorEstimateSheet_CellSelectedIndexChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutdoorEstimateSheet.CellSelectedIndexChanged

        ' A Static flag shared by every call of this handler makes a nested call return at once.
        ' Finally clears it, so an exception cannot leave it set.
        Static oldFlag As Boolean = False
        If oldFlag Then
            Return
        End If
        Try
            oldFlag = True
            ' The value is captured before the row handlers run. Those handlers may write a
            ' reverted value back into the active cell, and comparing against this copy tells
            ' whether anything really changed.
            Dim oldvalue As Object = Me.OutdoorEstimateSheet.GetValue(e.Position)  '変更前の値を保持
            Me.OutdoorEstimateSheet.ManualInput()
            ' Only row 2 (unit type), row 3 (capacity) and row 7 (indoor selection mode) have
            ' their own handlers. Every row still goes through the comparison below.
            Select Case e.Position.Row
                Case 2
                    Me.OutdoorEstimateSheet_UnitTypeSelectedIndexChanged(sender, e)

                Case 3
                    Me.OutdoorEstimateSheet_CapacityNoSelectedIndexChanged(sender, e)

                Case 7
                    Me.OutdoorEstimateSheet_IndoorSelectionModeSelectedIndexChanged(sender, e)


            End Select

            Dim newValue As Object = Me.OutdoorEstimateSheet.ActiveCell.Value
            ' Equals is called on the old value. When the row handler put the old value back, the
            ' edit is treated as rejected and ManualInput runs again.
            If oldvalue.Equals(newValue) = False Then
                ' KillFocus takes focus off the cell, then the dependent sheets are redrawn and
                ' the document is marked unsaved.
                Me.OutdoorEstimateSheet.KeyAction(GrapeCity.Win.ElTabelle.KeyAction.KillFocus)
                Me.UpdateValues()
                Me.IsSaved = False
            Else
                Me.OutdoorEstimateSheet.ManualInput()
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            oldFlag = False
        End Try
    End Sub
    Private Sub OutdoorEstimateSheet_UnitTypeSelectedIndexChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Try
            Dim selectedValue As UnitTypes = Me.OutdoorEstimateSheet.GetValue(Of UnitTypes)(e.Position)
            ' ChangeOutdoorType may show confirmations and can refuse the new type, so the refresh
            ' below runs only when it returns True.
            If Me.ChangeOutdoorType(selectedValue) Then
                'ChangeOutdoorTypeがフォームに直接関連する処理なので共通処理へは移せない
                '型の変更に成功した時のみ全体をリフレッシュする
                Me.Initializing = True
                ' The new type is copied to the same cell of the selection sheet while
                ' Initializing is set, so that sheet's handlers stay quiet.
                Me.OutdoorSelectionSheet.SetValue(e.Position, Me.OutdoorEstimateSheet.GetValue(e.Position))

                ' The estimate editor and the selection viewer get the same refresh: capacity
                ' choices for the new type, priority checkbox visibility and the maximum
                ' selection.
                For Each outdoor As Sheets.OutdoorEstimateEditor In {Me._outdoorEditor, Me._outdoorViewer}
                    outdoor.SetCapacityCombo(True)
                    outdoor.SetPriorityCheckboxVisible()
                    outdoor.UpdateMaxSelection()
                Next
                '共通処理へ移せるもの
                Me._indoorUnitEditor.SetEquipment()
                Me._indoorUnitEditor.SetValue()
                Me.Initializing = False
            Else
                ' On refusal, the cell is reset to the outdoor's current UnitType, stored as an
                ' Int32 because the combo cell holds integers.
                Me.OutdoorEstimateSheet.ActiveCell.Value = Convert.ToInt32(Me._outdoorEditor.EditOutdoor.UnitType)
            End If
        Catch exApp As ApplicationException
            Me.ShowApplicationException(exApp)
            ' An ApplicationException from the type change is shown and also reverts the cell, so
            ' the sheet never shows a type the setting does not have.
            Me.OutdoorEstimateSheet.ActiveCell.Value = Convert.ToInt32(Me._outdoorEditor.EditOutdoor.UnitType)
        End Try
    End Sub
    Private Sub OutdoorEstimateSheet_CapacityNoSelectedIndexChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Dim editorInfo As New Entity.OutdoorDetails(Me._outdoorEditor.EditOutdoor, Parameter.Settings, Parameter.Equipment)
        ' The proposed capacity from the cell is checked against the current unit type and
        ' MaxSelectionRate, converted to Single. Each failure result gets its own message and puts
        ' the cell back to the current CapacityNo.
        Select Case editorInfo.IsChangeCapacity(CInt(editorInfo.UnitType), Me.OutdoorEstimateSheet.GetValue(Of Integer)(e.Position), CSng(editorInfo.MaxSelectionRate))
            Case ConnectingResult.Success
                Dim oldValue As Integer = Me._outdoorEditor.EditOutdoor.CapacityNo
                ' The new capacity is written into the setting before
                ' IsConnectedSupportIndoorModel is called. When that call returns False, the
                ' setting and the cell are both restored to oldValue after message 613.
                Me._outdoorEditor.EditOutdoor.CapacityNo = Me.OutdoorEstimateSheet.GetValue(Of Integer)(e.Position)
                If editorInfo.IsConnectedSupportIndoorModel() = False Then
                    Me.MessageManager.Show(613, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me._outdoorEditor.EditOutdoor.CapacityNo = oldValue
                    Me.OutdoorEstimateSheet.ActiveCell.Value = oldValue
                End If
            Case ConnectingResult.OverMessage
                Dim message As String = Me.MessageManager.GetMessage(605)
                If Me.Parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck = True Then
                    ' When ConnectingMarginCheck is on, message 614, filled with the configured
                    ' ConnectingMargin, is appended to 605 on a new line.
                    message = message + vbNewLine + Me.MessageManager.GetMessage(614, Parameter.Settings.OptionSetting.Specify.ConnectingMargin)
                End If
                MessageBox.Show(message, _
                                Me.Text, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                Me.OutdoorEstimateSheet.ActiveCell.Value = editorInfo.CapacityNo
            Case ConnectingResult.OverCapacity
                Me.MessageManager.Show(610, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.OutdoorEstimateSheet.ActiveCell.Value = editorInfo.CapacityNo
            Case ConnectingResult.NoOverCapacity
                Me.MessageManager.Show(615, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.OutdoorEstimateSheet.ActiveCell.Value = editorInfo.CapacityNo
        End Select
    End Sub

    Private Sub OutdoorEstimateSheet_IndoorSelectionModeSelectedIndexChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Dim selectedValue As IndoorSelectionMode = Me.OutdoorEstimateSheet.GetValue(Of IndoorSelectionMode)(e.Position)
        ' The changer asks, through message 510, before anything is disconnected; only a Yes
        ' counts as consent. Only an ArgumentError result puts the cell back to the setting's
        ' current mode.
        Dim result As Connects.IndoorSelectionChanger.ChangeResult = New Connects.IndoorSelectionChanger(Me.Parameter.Settings, Me.Parameter.Equipment, Me.MessageManager) With _
            {
            .ConfirmDisconnect = Function() Me.MessageManager.Show(510, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes
            }.Change(Me._outdoorEditor.EditOutdoor, selectedValue)
        If result = Connects.IndoorSelectionChanger.ChangeResult.ArgumentError Then
            Me.OutdoorEstimateSheet.ActiveCell.Value = Convert.ToInt32(Me._outdoorEditor.EditOutdoor.IndoorSelectionMode)
            Return
        End If

        ' Every result other than ArgumentError, including a user cancel, refreshes the
        ' temperature row visibility and the indoor unit sheet. This runs under Initializing so
        ' their handlers stay quiet.
        Me.Initializing = True
        Me._indoorValueEditor.ChangeTemperatureRowVisible()
        Me._indoorUnitEditor.SetEquipment()
        Me._indoorUnitEditor.SetValue()
        Me.Initializing = False

    End Sub

    Private Sub IndoorEstimateValueSheet_CellSelectedIndexChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles IndoorEstimateValueSheet.CellSelectedIndexChanged
        ' Every combo selection in the value sheet triggers ManualInput. No further check is made
        ' here.
        Me.IndoorEstimateValueSheet.ManualInput()
    End Sub

    Private Sub IndoorEstimateValueSheet_ValueChanging(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs) Handles IndoorEstimateValueSheet.ValueChanging
        Try
            If Me.Initializing Then
                Return
            End If

            ' The editor's own validation runs first and may cancel. The extra temperature rule is
            ' only checked when the value is still accepted.
            Me._indoorValueEditor.Validate(e)

            If e.Cancel = False Then
                ' Row 2 is also checked against the indoor temperature rule for the current
                ' outdoor's unit type. A mismatch shows message 617 and cancels.
                If e.Position.Row = 2 Then '温湿度
                    Dim rule As New Connects.Rules.IndoorTemperatureRule(Me.Parameter.Settings)
                    If rule.IsMatch(Convert.ToDouble(e.Value), Me._indoorValueEditor.EditOutdoor.UnitType) = False Then
                        Me.MessageManager.Show(617, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        e.Cancel = True
                    End If

                End If
            End If

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    Private Sub IndoorEstimateValueSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles IndoorEstimateValueSheet.ValueChanged
        Try
            If Me.Initializing Then
                Return
            End If

            ' Rows 1 and 2 recompute humidity, row 3 recomputes the cooling wet value and row 6
            ' recomputes equivalent length. Every row, including the others, then continues below.
            Select Case e.Position.Row
                Case 1, 2
                    Me._indoorValueEditor.ChangeHumidity()
                Case 3
                    Me._indoorValueEditor.ChangeCoolingWet()
                Case 6
                    Me._indoorValueEditor.InputEquivarentLength()
            End Select

            ' The unit sheet's values are rebuilt from the value sheet after each accepted change.
            ' This keeps the two indoor sheets consistent for the same outdoor.
            Me._indoorUnitEditor.Value = Me._indoorValueEditor.GetValue()
            Me.UpdateValues()
            Me.IsSaved = False

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorEstimateUnitSheet_ValueChanging(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs) Handles IndoorEstimateUnitSheet.ValueChanging
        Try
            If Me.Initializing Then
                Return
            End If

            ' Only quantity cells are checked, and edits to any other cell pass untouched.
            If Not Me._indoorUnitEditor.IsQuantityChangableCell(e.Position) Then
                Return
            End If

            Dim quantity As Integer = Convert.ToInt32(e.Value)
            ' CheckQuantity's result decides the cancel, and the temperature rule below only runs
            ' when the quantity was accepted.
            e.Cancel = Me._indoorUnitEditor.CheckQuantity(quantity, e.Position) = False



            If e.Cancel = False Then
                Dim rule As New Connects.Rules.IndoorTemperatureRule(Me.Parameter.Settings)
                ' The cooling wet default of the edited outdoor is checked against its unit type.
                ' Both editors point at the same outdoor after ChangeSelectedOutdoor, so the two
                ' EditOutdoor references match.
                If rule.IsMatch(Me._indoorUnitEditor.EditOutdoor.IndoorConnectingDefaults.CoolingWet, Me._indoorValueEditor.EditOutdoor.UnitType) = False Then
                    Me.MessageManager.Show(617, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    Private Sub IndoorEstimateUnitSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles IndoorEstimateUnitSheet.ValueChanged
        Try
            If Me.Initializing Then
                Return
            End If

            '変更前処理↓
            If Not Me._indoorUnitEditor.IsQuantityChangableCell(e.Position) Then
                Return
            End If

            'Quantity用の処理↓
            Me._indoorUnitEditor.ChangeQuantity(e.Position)
            Me.UpdateValues()
            Me.IsSaved = False


        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

#End Region 'Event

#Region "Method"
#Region "Overrides"
    ''' <summary>
    ''' を実行後読込などの処理を行う時にオーバーライドしてください。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' Equipment information must load first, because InitializeSheetObject calls CreateOutdoor
        ' when no outdoor exists, and CreateOutdoor reads _equipmentInfo.
        MyBase.Initialize()
        Me.LoadEquipmentInformation()
        Me.InitializeSheetObject()
        ' The combo box is bound after the editors exist. Its DataSource is set without
        ' _comboBoxUpdating, so any selection event it raises reaches ChangeSelectedOutdoor, which
        ' needs those editors.
        Me.InitializeOutdoorComboBox()
        Me.ChangeControlEnabled()
        ' Marking the document saved comes last, so none of the loading steps leaves it flagged as
        ' changed.
        Me.IsSaved = True
    End Sub


#End Region 'Overrides

    ''' <summary>
    ''' シートオブジェクトの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeSheetObject()
        ' The first outdoor setting starts the editors. When the list is empty, CreateOutdoor
        ' makes one and also adds it to OutdoorSettings, so at least one outdoor exists after
        ' this.
        Dim setting As Midarel.Entity.OutdoorSetting = _
            (From uni As Midarel.Entity.OutdoorSetting In Me.Parameter.Settings.OutdoorSettings).FirstOrDefault()
        If setting Is Nothing Then
            setting = Me.CreateOutdoor()
        End If

        Dim info As New Entity.OutdoorDetails(setting, Me.Parameter.Settings, Me.Parameter.Equipment)
        info.UpdateSelectedCapacity()

        ' All six sheets share the window's MessageManager.
        Me.OutdoorEstimateSheet.MessageManager = Me.MessageManager
        Me.SystemEstimateSheet.MessageManager = Me.MessageManager
        Me.IndoorEstimateUnitSheet.MessageManager = Me.MessageManager
        Me.IndoorEstimateValueSheet.MessageManager = Me.MessageManager

        Me.OutdoorSelectionSheet.MessageManager = Me.MessageManager
        Me.SystemSelectionSheet.MessageManager = Me.MessageManager

        ' Each edit sheet and each selection sheet gets its own editor, and all six start on the
        ' same setting object.
        Me._outdoorEditor = New Sheets.OutdoorEstimateEditor(Me.OutdoorEstimateSheet, Me.Parameter.Settings, Me.Parameter.Equipment, setting)
        Me._systemEditor = New Sheets.SystemEstimateEditor(Me.SystemEstimateSheet, Parameter.Settings, Parameter.Equipment, setting)
        Me._indoorUnitEditor = New Sheets.IndoorEstimateUnitEditor(Me.IndoorEstimateUnitSheet, Parameter.Settings, Parameter.Equipment, setting)
        Me._indoorValueEditor = New Sheets.IndoorEstimateValueEditor(Me.IndoorEstimateValueSheet, Parameter.Settings, Parameter.Equipment, setting)

        Me._outdoorViewer = New Sheets.OutdoorEstimateEditor(Me.OutdoorSelectionSheet, Me.Parameter.Settings, Me.Parameter.Equipment, setting)
        Me._systemViewer = New Sheets.SystemEstimateEditor(Me.SystemSelectionSheet, Parameter.Settings, Parameter.Equipment, setting)

        ' SetEquipment runs before the style changes. Values are not filled in here;
        ' ChangeSelectedOutdoor does that.
        Me._indoorUnitEditor.SetEquipment()
        Me._indoorUnitEditor.ChangeSheetStyle()
        Me._outdoorEditor.ChangeSheetStyle()
        Me._systemEditor.ChangeSheetStyle()

        Me._outdoorViewer.ChangeSheetStyle()
        Me._systemViewer.ChangeSheetStyle()

        Me.SystemEstimateSheet.SetActivePosition(0, 0)
        Me.SystemEstimateSheet.Focus()
    End Sub
    Private Sub InitializeOutdoorComboBox()
        ' Each item shows ComboBoxContent as its text and carries the OutdoorSetting itself as its
        ' value. Callers can therefore select by object through SelectedValue.
        Dim contents As List(Of Localizer.ResourceItem) = _
            (From outdoor As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings _
            Select New Localizer.ResourceItem(ComboBoxContent(outdoor), outdoor)).ToList()

        ' DisplayMember and ValueMember name the ResourceItem properties Content and Value. A new
        ' list is built on every call, so a rebuild always matches OutdoorSettings.
        Me.OutdoorToolStripComboBox.ComboBox.DisplayMember = "Content"
        Me.OutdoorToolStripComboBox.ComboBox.ValueMember = "Value"
        Me.OutdoorToolStripComboBox.ComboBox.DataSource = contents
    End Sub

    Private Sub LoadEquipmentInformation()

        Dim manager As New Manager.EquipmentInformationManager

        ' The information depends on the power frequency, passed as Double, and on the customer.
        Me._equipmentInfo = manager.GetInformation(CDbl(Me.Parameter.Settings.Frequency), Me.Parameter.Settings.Customer)
    End Sub
#Region "Outdoor"
    ''' <summary>
    ''' 室外追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddIndoor()
        ' CreateOutdoor has already added the new setting to OutdoorSettings, so the rebuilt list
        ' includes it.
        Dim outdoor As Midarel.Entity.OutdoorSetting = Me.CreateOutdoor()

        ' The rebuild runs with the flag set, so the reset list does not reload the sheets on its
        ' own.
        Me._comboBoxUpdating = True
        Me.InitializeOutdoorComboBox()
        Me._comboBoxUpdating = False

        ' Selecting by value with the flag cleared raises the normal selection change. That loads
        ' the new outdoor into every sheet and updates the navigation buttons.
        Me.OutdoorToolStripComboBox.ComboBox.SelectedValue = outdoor
        Me.IsSaved = False

    End Sub

    ''' <summary>
    ''' 室外生成
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CreateOutdoor() As Midarel.Entity.OutdoorSetting
        ' The new outdoor takes its default unit type from the settings and equipment. Its No
        ' comes from GetNewUnitNo on the outdoor collection.
        Dim defaultUnitType As UnitTypes = Entity.InitializeHelper.GetInitialUnitType(Parameter.Settings, Parameter.Equipment)
        Dim unitno As Integer = Me.Parameter.Settings.OutdoorSettings.GetNewUnitNo()
        ' CapacityNo starts as the integer value of the unit type, capacity selection starts on
        ' automatic and the maximum selection rate starts at 100.
        Dim newUnit As New Midarel.Entity.OutdoorSetting() With _
            {
            .UnitType = defaultUnitType,
            .No = unitno,
            .CapacityNo = CType(defaultUnitType, Integer),
            .CapacityAuto = True,
            .MaxSelectionRate = 100,
            .UseHighHeatingMode = Entity.InitializeHelper.GetInitialHighHeating(Parameter.Settings, Parameter.Equipment)
            }

        '優先
        newUnit.PrioritySet = Me._equipmentInfo.DefaultHighEfficiency _
            AndAlso Me._equipmentInfo.UseHighEfficiency _
            AndAlso (Me._equipmentInfo.HighEfficiencyUnitType And newUnit.UnitType) = newUnit.UnitType

        '冷媒系統区分
        newUnit.RefrigerantNo = newUnit.No.ToString()

        '吸込外気
        Dim manager As New Manager.TemperatureDefaultsManager()
        ' Fresh-air intake temperatures take the Standard values of the defaults selected by the
        ' current settings.
        Dim defaults As Entity.TemperatureDefaultsEntity = manager.GetDefault(TemperatureSourceCondition.Create(Parameter.Settings))
        Dim intake As Entity.DefaultsFAIntakeEntity = defaults.FAIntake
        newUnit.CoolingWetForFAIntake = intake.CoolingWet.Standard
        newUnit.HeatingDryForFAIntake = intake.HeatingDry.Standard

        '負荷計算温度
        Dim cond As Midarel.Entity.IndoorConditionEntity = Parameter.Settings.OptionSetting.Condition.Indoor
        ' Indoor connecting defaults are copied from the option settings' indoor conditions.
        newUnit.IndoorConnectingDefaults.FanSpeed = cond.FanSpeed.Value
        newUnit.IndoorConnectingDefaults.CoolingDry = cond.CoolingDry.Value
        newUnit.IndoorConnectingDefaults.RoomHumidity = cond.RoomHumidity.Value
        newUnit.IndoorConnectingDefaults.HeatingWet = cond.HeatingWet.Value
        newUnit.IndoorConnectingDefaults.RemoteController = cond.RemoteController.Value
        Dim coolingTemp As Decimal = Parameter.Settings.SystemSetting.CoolingTemperature.Value
        ' The cooling wet default goes through Saturate. Its arguments are the minimum of the
        ' cooling-wet range over all indoor models, and the operational temperature for the
        ' default unit type at the system cooling temperature.
        newUnit.IndoorConnectingDefaults.CoolingWet = cond.CoolingWet.Value.Saturate(defaults.GetAllIndoorModelCoolingWetRange().Minimum, defaults.GetIndoorCoolingWetOperationalTemperature(defaultUnitType, CType(coolingTemp, Double)))

        ' The setting is added here, so callers receive an outdoor that is already in the
        ' collection.
        Me.Parameter.Settings.OutdoorSettings.Add(newUnit)
        Return newUnit
    End Function

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteOutdoor()
        ' The index is saved before deletion and used afterwards to choose the neighbouring
        ' outdoor.
        Dim selection As Integer = Me.OutdoorToolStripComboBox.SelectedIndex
        ' DeleteLineData reads the combo's selected value, so it has to run before the list is
        ' rebuilt.
        Me.DeleteLineData()
        Me._comboBoxUpdating = True
        Me.InitializeOutdoorComboBox()
        Me._comboBoxUpdating = False

        ' Clamps to the last index. For example, with three outdoors and the third (index 2)
        ' deleted, two remain and the selection becomes index 1. The delete controls need more
        ' than one outdoor, so the list is not empty here.
        If selection > Me.OutdoorToolStripComboBox.Items.Count - 1 Then
            selection = Me.OutdoorToolStripComboBox.Items.Count - 1
        End If
        ' Assigning an unchanged index raises no SelectedIndexChanged. The handler is then called
        ' directly, so the sheets still load the outdoor now at that index.
        If Me.OutdoorToolStripComboBox.SelectedIndex = selection Then
            Me.OutdoorToolStripComboBox_SelectedIndexChanged(Me, EventArgs.Empty)

        Else
            Me.OutdoorToolStripComboBox.SelectedIndex = selection
        End If
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' 対象の室外機に投入している設定値を削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteLineData()
        ' The outdoor to delete is the one selected in the combo box.
        Dim deleteUnit As Midarel.Entity.OutdoorSetting = DirectCast(Me.OutdoorToolStripComboBox.ComboBox.SelectedValue, Midarel.Entity.OutdoorSetting)
        ' Zone, joint, FS unit, dummy and central controller data tied to this outdoor's No are
        ' removed before the outdoor itself, so nothing is left referring to a missing unit.
        Me.Parameter.Settings.ZoneSetting.RemoveByOutdoorNo(deleteUnit.No)
        Me.Parameter.Settings.JointSettings.RemoveByOutdoorNo(deleteUnit.No)
        Me.Parameter.Settings.FSUnitSettings.RemoveByOutdoorNo(deleteUnit.No)
        Me.Parameter.Settings.DummyCollection.RemoveByOutdoorNo(deleteUnit.No)
        Me.Parameter.Settings.CentralControllerSetting.RemoveConnectSetting(deleteUnit.No)

        Me.Parameter.Settings.OutdoorSettings.Remove(deleteUnit)
    End Sub
#End Region 'Outdoor

    ''' <summary>
    ''' 選択されているOutdoorUnit変更後シートへの反映
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeSelectedOutdoor()
        ' Initializing stays set while the sheets are filled, so their ValueChanging and
        ' ValueChanged handlers ignore the values written by code.
        Me.Initializing = True

        Dim editOutdoor As Midarel.Entity.OutdoorSetting = DirectCast(Me.OutdoorToolStripComboBox.ComboBox.SelectedValue, Midarel.Entity.OutdoorSetting)
        Dim info As New Entity.OutdoorDetails(editOutdoor, Me.Parameter.Settings, Me.Parameter.Equipment)
        ' The selected capacity is updated before any editor reads the outdoor.
        info.UpdateSelectedCapacity()


        ' All six editors get the same object, so a change made through one of them is seen by the
        ' others.
        Me._outdoorEditor.EditOutdoor = editOutdoor
        Me._systemEditor.EditOutdoor = editOutdoor
        Me._indoorUnitEditor.EditOutdoor = editOutdoor
        Me._indoorValueEditor.EditOutdoor = editOutdoor

        Me._outdoorViewer.EditOutdoor = editOutdoor
        Me._systemViewer.EditOutdoor = editOutdoor

        ' The value sheet is filled first and its values are handed to the unit editor before that
        ' editor's SetEquipment and SetValue run.
        Me._indoorValueEditor.SetValue()
        Me._indoorUnitEditor.Value = Me._indoorValueEditor.GetValue()

        Try
            ' The unit sheet's redraw is held until EndUpdate in Finally, which always runs even
            ' if one of the SetValue calls throws.
            Me.IndoorEstimateUnitSheet.BeginUpdate()

            Me._indoorUnitEditor.SetEquipment()
            Me._outdoorEditor.SetValue()
            Me._systemEditor.SetValue()
            Me._indoorUnitEditor.SetValue()

            Me._outdoorViewer.SetValue()
            Me._systemViewer.SetValue()

            Me.Initializing = False
        Finally
            Me.IndoorEstimateUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' コントロールの有効無効設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeControlEnabled()
        ' With three items, index 0 disables Previous, index 2 disables Next, and index 1 enables
        ' both.
        Me.OutdoorPreviousToolStripButton.Enabled = Me.OutdoorToolStripComboBox.SelectedIndex > 0
        Me.OutdoorNextToolStripButton.Enabled = Me.OutdoorToolStripComboBox.SelectedIndex <> Me.OutdoorToolStripComboBox.ComboBox.Items.Count - 1

        ' Deletion is offered only while more than one outdoor exists, so the last outdoor cannot
        ' be deleted.
        Me.OperationDeleteToolStripMenuItem.Enabled = Me.Parameter.Settings.OutdoorSettings.Count > 1
        Me.DeleteToolStripButton.Enabled = Me.OperationDeleteToolStripMenuItem.Enabled
    End Sub

    ''' <summary>
    ''' 室外機の変更を行います
    ''' </summary>
    ''' <param name="afterType"></param>
    ''' <remarks></remarks>
    Private Function ChangeOutdoorType(ByVal afterType As UnitTypes) As Boolean
        ' The selection mode is fixed first. ArgumentError stops the type change. A user cancel
        ' still changes the type but without confirmation prompts, and any other result changes it
        ' with them.
        Select Case Me.ChangeSelectionModeIfDisabled(afterType)
            Case Connects.IndoorSelectionChanger.ChangeResult.ArgumentError
                Return False
            Case Connects.IndoorSelectionChanger.ChangeResult.CancelledByUser
                Return Me.ChangeOutdoorUnitType(afterType, False)
            Case Else
                Return Me.ChangeOutdoorUnitType(afterType, True)
        End Select
    End Function

    ''' <summary>
    ''' 変更後不可である選択モードであった場合に変更する処理を行います
    ''' </summary>
    ''' <param name="afterUnitType"></param>
    ''' <returns>変更処理の結果</returns>
    ''' <remarks></remarks>
    Private Function ChangeSelectionModeIfDisabled(ByVal afterUnitType As UnitTypes) As Connects.IndoorSelectionChanger.ChangeResult
        ' Mode 0 is never checked. A non-zero mode that the new unit type does not allow is reset
        ' to mode 0.
        If Me._outdoorEditor.EditOutdoor.IndoorSelectionMode <> 0 Then
            If EquipmentEntityExtensions.IndoorSelectionModeEnabled(Me.Parameter.Equipment, afterUnitType, Me._outdoorEditor.EditOutdoor.IndoorSelectionMode) = False Then
                Dim changer As New Connects.IndoorSelectionChanger(Me.Parameter.Settings, Me.Parameter.Equipment, Me.MessageManager) With _
                    {
                    .ConfirmDisconnect = Function() Me.MessageManager.Show(510, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes
                    }
                ' The reset goes through the same changer and disconnect confirmation as a manual
                ' mode change, and its result is returned to ChangeOutdoorType.
                Return changer.Change(Me._outdoorEditor.EditOutdoor, CType(0, IndoorSelectionMode))
            End If
        End If

        ' Nothing needed changing, which counts as success.
        Return Connects.IndoorSelectionChanger.ChangeResult.Succeed
    End Function

    ''' <summary>
    ''' 室外機型の変更処理。
    ''' </summary>
    ''' <param name="afterUnitType">後の型。</param>
    ''' <param name="confirmEnabled">確認が必要なシチュエーションの時、表示するかのフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChangeOutdoorUnitType(ByVal afterUnitType As UnitTypes, ByVal confirmEnabled As Boolean) As Boolean
        Dim changer As New Connects.OutdoorTypeChanger(Me.Parameter.Settings, Me.Parameter.Equipment, Me.MessageManager)
        ' Without confirmEnabled, neither confirmation callback is assigned on the changer.
        If confirmEnabled Then
            ' Asks whether connected units may be removed, showing messages 613 and 612 on
            ' separate lines with Yes and No.
            changer.ConfirmRemoveAction = Function() As DialogResult
                                              Return System.Windows.Forms.MessageBox.Show(Me.MessageManager.GetMessage(613) + vbNewLine + Me.MessageManager.GetMessage(612), _
                                                                                          Me.Text, _
                                                                                          MessageBoxButtons.YesNo, _
                                                                                          MessageBoxIcon.Question)
                                          End Function
            changer.ConfirmPipeLengthReset = Function() Me.MessageManager.Show(819, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        Dim editorInfo As New Entity.OutdoorDetails(Me._outdoorEditor.EditOutdoor, Parameter.Settings, Parameter.Equipment)
        ' The changer's result becomes the return value that ChangeOutdoorType passes back.
        Return changer.Change(Me._outdoorEditor.EditOutdoor, afterUnitType)
    End Function

    ''' <summary>
    ''' コンボボックス表示名取得
    ''' </summary>
    ''' <param name="outdoor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ComboBoxContent(ByVal outdoor As Midarel.Entity.OutdoorSetting) As String
        ' Combo text is "RefrigerantNo: UnitName"; for example, refrigerant number "2" and unit
        ' name "A" give "2: A".
        Return String.Format("{0}: {1}", outdoor.RefrigerantNo, outdoor.UnitName)
    End Function

    ''' <summary>
    ''' 全室内ユニットの連絡配管相当長さや高低差の最大入力長さのチェックを行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateValues()
        ' Refreshes the height difference input limit, then the outdoor and system editors and
        ' both viewers. The indoor unit sheet is not refreshed here; RefreshConnectingInfo adds
        ' that.
        Me._indoorValueEditor.ChangeHeightDiffInputLimit()
        Me._outdoorEditor.SetValue()

        Me._systemEditor.SetValue()

        Me._outdoorViewer.SetValue()
        Me._systemViewer.SetValue()


    End Sub

    ''' <summary>
    ''' Outdoor追加時のComboListボックス更新処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateComboBoxItem()
        ' The flag keeps the rebinding below from reloading the sheets.
        Me._comboBoxUpdating = True

        Dim targetOutdoor As Midarel.Entity.OutdoorSetting = Me._outdoorEditor.EditOutdoor
        Dim contents As List(Of Localizer.ResourceItem) = DirectCast(Me.OutdoorToolStripComboBox.ComboBox.DataSource, List(Of Localizer.ResourceItem))

        ' The item is found by reference identity with the edited outdoor. First throws
        ' InvalidOperationException when no item matches.
        Dim oldItem As Localizer.ResourceItem = contents.First(Function(x) x.Value Is targetOutdoor)
        oldItem.Content = Me.ComboBoxContent(targetOutdoor)

        ' The same list instance is detached and bound again, so the combo reads the changed
        ' Content. DisplayMember and ValueMember are set again before the rebind.
        Me.OutdoorToolStripComboBox.ComboBox.DataSource = Nothing
        Me.OutdoorToolStripComboBox.ComboBox.DisplayMember = "Content"
        Me.OutdoorToolStripComboBox.ComboBox.ValueMember = "Value"
        Me.OutdoorToolStripComboBox.ComboBox.DataSource = contents
        ' The edited outdoor is selected again after the rebind.
        Me.OutdoorToolStripComboBox.ComboBox.SelectedValue = targetOutdoor

        Me._comboBoxUpdating = False
    End Sub

    ''' <summary>
    ''' 入力内容のチェックを行います。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check()
        ' Every check reports a failure by throwing, and the first failure stops the rest. The
        ' system check receives the current history and the project's history collection.
        Me._systemEditor.Check(Me.CurrentHistory, Me.Parameter.Project.HistoryCollection)
        Me._indoorValueEditor.Check()
        Me.CheckAllFAIntakeConnect()
        Me.CheckDxIFRAConnect()
    End Sub

    ''' <summary>
    ''' 吸込外気の判定を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckAllFAIntakeConnect()
        ' Each outdoor is checked in list order.
        Dim rule As New Connects.Rules.FAIntakeTemperatureRule(Parameter.Settings)
        For Each outdoor As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            If rule.IsMatch(outdoor) = False Then
                ' The failing outdoor is selected first, which loads it into the sheets, and then
                ' the exception with message 1103 is thrown.
                Me.OutdoorToolStripComboBox.ComboBox.SelectedValue = outdoor
                Throw New ApplicationException(Me.MessageManager.GetMessage(1103))
            End If
        Next
    End Sub

    ''' <summary>
    ''' DxiFRA
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckDxIFRAConnect()
        ' Every outdoor is checked against an empty indoor list.
        For Each outdoor As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            ' 屋内はまだ未設定情報なので、空のものを渡す
            Dim nullIndoors As IEnumerable(Of Midarel.Entity.IndoorSetting) = Enumerable.Empty(Of Midarel.Entity.IndoorSetting)()

            ' Each pass copies the outdoor into its own local, which the failure lambda captures
            ' to select the outdoor that failed.
            Dim disposeOutdoor As Midarel.Entity.OutdoorSetting = outdoor
            ' Success does nothing. On failure the outdoor is selected and the
            ' DxIFRAConnectingException is thrown again, out of Check.
            Calculater.IntegrityChecker.CheckDxIFRAConnect(disposeOutdoor, _
                                                 nullIndoors, _
                                                 Parameter.Settings, _
                                                 Parameter.Equipment) _
                .Match(Result.EmptyAction(Of Unit)(), _
                       Sub(ex As Calculater.DxIFRAConnectingException)
                           Me.OutdoorToolStripComboBox.ComboBox.SelectedValue = disposeOutdoor
                           Throw ex
                       End Sub)

        Next
    End Sub
    ''' <summary>
    ''' Freshair用のシステム－室外接続可能性判定
    ''' </summary>
    ''' <remarks></remarks>
    Private Function IsConnectableFreshAir() As Boolean
        ' Only outdoors that report a fresh-air connection are checked.
        For Each ot As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            Dim info As New Entity.OutdoorDetails(ot, Parameter.Settings, Parameter.Equipment)
            If Not info.IsConnectedFreshAir() Then
                Continue For
            End If
            ' Both IntegrityChecker calls are made for their checks only, and nothing is read back
            ' from them. The heights come from the model, and the other three height arguments are
            ' zero.
            Calculater.IntegrityChecker.CheckOutdoorOfWiringSystem(info, Parameter.Settings)
            Dim height As Entity.ModelTypeHeight = info.GetFreshAirHeight()
            Calculater.IntegrityChecker.CheckFreshAirConnect(info, _
                                                 height.Height1, _
                                                 height.Height2, _
                                                 0, _
                                                 0, _
                                                 0, _
                                                 Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
            ' A fresh-air outdoor whose maximum selection rate is not 100 asks through message
            ' 657. Cancel returns False. OK sets the rate to 100, and the change stays on the
            ' setting even if a later step fails.
            If ot.MaxSelectionRate <> 100 Then
                Dim result As DialogResult = Me.MessageManager.Show(657, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If result <> System.Windows.Forms.DialogResult.OK Then
                    Return False
                End If
                ot.MaxSelectionRate = 100
            End If

        Next
        Return True
    End Function


    ''' <summary>
    ''' HotWater用のシステム－室外接続可能性判定
    ''' </summary>
    ''' <remarks></remarks>
    Private Function IsConnectableHotWater() As Boolean
        For Each ot As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            Dim info As New Entity.OutdoorDetails(ot, Parameter.Settings, Parameter.Equipment)
            ' Same pass as the fresh-air test, but for hot water modules and with no
            ' selection-rate prompt. It returns True whenever the checks do not throw.
            If Not info.IsConnectedHotWaterModule() Then
                Continue For
            End If
            Calculater.IntegrityChecker.CheckOutdoorOfWiringSystem(info, Parameter.Settings)
            Dim height As Entity.ModelTypeHeight = info.GetHotWaterHeight()
            Calculater.IntegrityChecker.CheckHotWaterConnect(info, _
                                                 height.Height1, _
                                                 height.Height2, _
                                                 0, _
                                                 0, _
                                                 0, _
                                                 Me.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        Next
        Return True
    End Function

    ''' <summary>
    ''' 室内室外選択可かを判定します
    ''' </summary>
    ''' <remarks></remarks>
    Private Function IsConnectableIndoor() As Boolean
        For Each ot As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            Dim info As New Entity.OutdoorDetails(ot, Parameter.Settings, Parameter.Equipment)
            ' Outdoors are tested in order. The first one whose capacity result is an error shows
            ' its message with an error icon and returns False.
            Dim result As ConnectingResult = info.UpdateSelectedCapacity()
            Select Case result
                Case ConnectingResult.OverMessage
                    Dim message As String = Me.MessageManager.GetMessage(605)
                    If Me.Parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck = True Then
                        message = message + vbNewLine + Me.MessageManager.GetMessage(614, Parameter.Settings.OptionSetting.Specify.ConnectingMargin)
                    End If
                    MessageBox.Show(message, _
                                    Me.Text, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                    Return False
                Case ConnectingResult.OverCapacity
                    Me.MessageManager.Show(610, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Case ConnectingResult.NoOverCapacity
                    Me.MessageManager.Show(615, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
            End Select

            '全シス同時に600超える問題
            If info.CheckDivideCapacity() = False Then
                Dim warningResult As DialogResult = Me.MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If warningResult <> System.Windows.Forms.DialogResult.Yes Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' シートオブジェクトの設定を履歴データに渡し、保存・生成をします。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Regist()
        ' The property and customer names are copied from the system settings into the current
        ' history.
        Me.CurrentHistory.PropertyName = Me.Parameter.Settings.SystemSetting.PropertyName
        Me.CurrentHistory.CustomerName = Me.Parameter.Settings.SystemSetting.CustomerName

        ' Only the outdoor being edited has its connected units removed and its design created;
        ' the other outdoors are left as they are.
        Dim info As New Entity.OutdoorDetails(Me._outdoorEditor.EditOutdoor, Me.Parameter.Settings, Me.Parameter.Equipment)
        info.RemoveConnectedUnit()
        Dim designMgr As New Graphics.DesignManager(Me.Parameter.Settings, Me.Parameter.Equipment)
        designMgr.Create(info.No)

        ' A history not yet in the project is added and saved. For a history already present,
        ' SaveProject is not called here. The title is updated in both cases.
        If Me.Parameter.Project.HistoryCollection.Contains(Me.CurrentHistory) = False Then
            Me.Parameter.Project.HistoryCollection.Add(Me.CurrentHistory)
            Me.SaveProject(Me.CurrentHistory, Me.Parameter.Settings)
        End If
        Me.UpdateTitle()
    End Sub

    Protected Overrides Sub SettingChangeSuccess()
        MyBase.SettingChangeSuccess()

        ' After new settings are applied, styles are reapplied and the value sheet is recomputed
        ' under Initializing. Equivalent length is recalculated before the values are written
        ' back.
        Me.Initializing = True
        Me._outdoorEditor.ChangeSheetStyle()
        Me._indoorValueEditor.ChangeSheetStyle()
        Me._indoorValueEditor.InputEquivarentLength()
        Me._indoorValueEditor.SetValue()

        Me._indoorUnitEditor.SetValue()
        Me.Initializing = False

        ' The indoor values reach the unit editor after Initializing is cleared, then the
        ' remaining styles and dependent sheets are refreshed and the document is marked unsaved.
        Me._indoorUnitEditor.Value = Me._indoorValueEditor.GetValue()

        Me._indoorUnitEditor.ChangeSheetStyle()
        Me._systemEditor.ChangeSheetStyle()

        Me._systemViewer.ChangeSheetStyle()
        Me._outdoorViewer.ChangeSheetStyle()


        Me.UpdateValues()
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' 情報更新
    ''' </summary>
    Private Sub RefreshConnectingInfo()
        ' This is the RefreshConnectedInfoAction handed to the save and close commands. It also
        ' refreshes the indoor unit sheet, which UpdateValues alone leaves as it is.
        Me.UpdateValues()
        Me._indoorUnitEditor.SetValue()
    End Sub

#End Region 'Method
End Class
