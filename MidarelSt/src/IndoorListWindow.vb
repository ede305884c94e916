' Shows the indoor units of the current settings in a grid sheet and lets the user create, edit,
' copy, delete and reorder them, with undo and redo. Each change goes through _indoorSheets, which
' wraps IndoorUnitSheet together with Parameter.Settings and Parameter.Equipment. StoreState then
' records the row selection in the shared _viewState and pushes a snapshot to _solver, and the
' window is marked unsaved. Undo and redo come back through Restored, which reloads the sheet and
' reapplies the selection. Menu items only forward to toolbar buttons, and ChangeControlEnabled
' reads _indoorSheets, so Initialize must build the editor before any handler runs.
Imports Midarel.St.Calculater
Imports Midarel.St.Memento
Imports VALRIVIA.Framework.Util

''' <summary>
''' 室内機一覧シート
''' </summary>
Public Class IndoorListWindow
    Inherits WizardWindow

    ''' <summary>
    ''' The property has no backing field: the window counts as saved exactly when the Save button
    ''' is disabled, and the setter keeps the Save button and the File menu item in step.
    ''' </summary>
    Public Overrides Property IsSaved As Boolean
        Get
            Return Not SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' The comparison means PropertyChanged is raised only on a real change, so setting
            ' False repeatedly after each edit does not flood listeners.
            If IsSaved <> value Then
                SaveToolStripButton.Enabled = Not value
                FileSaveToolStripMenuItem.Enabled = Not value
                OnPropertyChanged(Function() IsSaved)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 原本を保持
    ''' </summary>
    Private _indoorSheets As Sheets.IndoorListEditor

    ''' <summary>
    ''' 戻す用変数
    ''' </summary>
    Private _solver As StateSolver(Of ViewState)

    ''' <summary>
    ''' 戻す内容
    ''' </summary>
    Private _viewState As ViewState

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        '  この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddEventHandler()
    End Sub
#End Region

#Region "フォームイベント"
    ''' <summary>
    ''' Windows の表示状態が変わったときに発生します。
    ''' </summary>
    ''' <param name="sender">イベント ソース。</param>
    ''' <param name="e">イベント データを格納している System.EventArgs。</param>
    Private Sub IndoorListWindow_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Try
            ' A fresh undo history is built each time the window becomes visible with settings
            ' loaded. When it is hidden, for example by moving to the next window, or when
            ' Settings is Nothing, the history is dropped. ChangeControlEnabled therefore treats a
            ' Nothing _solver as "nothing to undo".
            If Visible AndAlso Parameter.Settings IsNot Nothing Then
                '初期化処理
                InitializeState()
                ChangeControlEnabled()
            Else
                _viewState = Nothing
                _solver = Nothing
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' フォームを閉じようとするときに発生します。
    ''' </summary>
    ''' <param name="sender">イベント ソース。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.FormClosingEventArgs。</param>
    Private Sub IndoorListWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' ClosingCommand decides whether the close may proceed. Any exception it raises
            ' cancels the close so the user stays on this window.
            Dim command As New ClosingCommand(Me, MessageManager)
            command.Execute(e)
        Catch ax As ApplicationException
            ShowApplicationException(ax)
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' フォームが閉じられたときに発生します。
    ''' </summary>
    ''' <param name="sender">イベント ソース。</param>
    ''' <param name="e">イベント データを含む System.Windows.Forms.FormClosedEventArgs。</param>
    Private Sub IndoorListWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' After a close, the refresh, saved and changed flags are handed to the owning BaseWindow
        ' and that window is shown again. Nothing is done when the whole application is exiting or
        ' when the owner is not a BaseWindow.
        Try
            '終了はストップ
            If e.CloseReason = CloseReason.ApplicationExitCall Then Return

            '親ウィンドウがもし基本ウィンドウなら、表示する。
            If TypeOf Owner Is BaseWindow = False Then Return

            Dim bw As BaseWindow = DirectCast(Owner, BaseWindow)
            bw.IsRefresh = IsRefresh
            bw.IsSaved = IsSaved
            bw.IsChanged = IsChanged
            ' The owner is given the current history Guid only when a recalculation is pending,
            ' for example after a delete or a settings change.
            If IsRefresh Then bw.SetRefreshBack(CurrentHistory.Guid)

            bw.Show()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "外部イベント"
    ''' <summary>
    ''' 内包不要な場合は、イベント発火
    ''' </summary>
    Private Sub IndoorListWindow_RefreshData(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.RefreshData
        ' A RefreshData notification is recorded as a new undo snapshot, so changes made elsewhere
        ' can be undone from here.
        Try
            '戻るコマンド
            StoreState()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorUnitListWindow_RefreshBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.RefreshBack
        Try
            ' On RefreshBack the sheet and editor are rebuilt from scratch rather than patched.
            Initialize()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "ファイルメニュー"
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' Menu items only click the matching toolbar button, so each action has one implementation
        ' and one Enabled state to maintain.
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        ' Exit behaves the same as Back: it flags a refresh and a return to the top window, then
        ' closes. FormClosed passes IsRefresh to the owner.
        Try
            'メイン画面まで戻る
            IsRefresh = True
            IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "操作メニュー"
    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
        BackToolStripSplitButton.PerformClick()
    End Sub

    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
        ' ButtonClick is raised here rather than Click, because the Next split button's handler
        ' listens to ButtonClick while its drop-down only chooses the target.
        NextToolStripSplitButton.PerformButtonClick()
    End Sub

    Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCreateToolStripMenuItem.Click
        CreateToolStripButton.PerformClick()
    End Sub

    Private Sub OperationEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationEditToolStripMenuItem.Click
        EditToolStripButton.PerformClick()
    End Sub

    Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCopyToolStripMenuItem.Click
        CopyToolStripButton.PerformClick()
    End Sub

    Private Sub OperationMultiCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMultiCopyToolStripMenuItem.Click
        MultiCopyToolStripButton.PerformClick()
    End Sub

    Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDeleteToolStripMenuItem.Click
        DeleteToolStripButton.PerformClick()
    End Sub

    Private Sub OperationUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationUpToolStripMenuItem.Click
        UpToolStripButton.PerformClick()
    End Sub

    Private Sub OperationDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDownToolStripMenuItem.Click
        DownToolStripButton.PerformClick()
    End Sub

    Private Sub OperationUndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationUndoToolStripMenuItem.Click
        UndoToolStripButton.PerformClick()
    End Sub

    Private Sub OperationRedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationRedoToolStripMenuItem.Click
        RedoToolStripButton.PerformClick()
    End Sub
#End Region

#Region "ツールメニュー"
    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        ' An ExceedPowerException from the dialog gets its own horsepower warning, not the generic
        ' error display.
        Try
            'デザインコンディション編集ダイアログの表示
            ShowDesignConditionDialog()
        Catch ex As ExceedPowerException
            '馬力オーバーの警告をだす
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            '設定ダイアログを表示する
            ShowSettingDialog(Parameter.Settings.OptionSetting)
        Catch ex As ExceedPowerException
            '馬力オーバーの警告をだす
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "ヘルプメニュー"
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        Me.ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub
#End Region

#Region "ツールバー"
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ' Saving is delegated to SaveCommand. This window does not set IsSaved itself here.
            Dim command As New SaveCommand(Me, MessageManager)
            command.Execute()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BackToolStripSplitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackToolStripSplitButton.Click
        Try
            'メイン画面まで戻る
            IsRefresh = True
            IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub NextToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextToolStripSplitButton.ButtonClick
        Try
            ' An empty string from ValidateWhenMoveForward means the window may move on. Any other
            ' message is raised as an ApplicationException and shown as a user message, and the
            ' window stays open.
            Dim message As String = ValidateWhenMoveForward()
            If String.IsNullOrEmpty(message) = False Then
                Throw New ApplicationException(message)
            End If

            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim win As BaseWindow = GetNextWindow()
            ' Hiding this window fires VisibleChanged, which discards the undo history. Show(Me)
            ' makes this window the Owner, which FormClosed of the next window can use to return
            ' here.
            Hide()
            win.Show(Me)

            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ax As ApplicationException
            ShowApplicationException(ax)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the menu items of a split button's drop-down act as a radio group: the clicked item
    ''' becomes checked and every other menu item is unchecked. Separators and other non-menu items
    ''' are left alone. GetNextWindow reads the checked item.
    ''' </summary>
    Protected Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            Dim split As ToolStripSplitButton = DirectCast(item.OwnerItem, ToolStripSplitButton)

            For Each it As ToolStripItem In split.DropDownItems
                If TypeOf it Is ToolStripMenuItem Then
                    Dim mi As ToolStripMenuItem = DirectCast(it, ToolStripMenuItem)
                    mi.Checked = mi Is item
                End If
            Next
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CreateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripButton.Click
        Try
            '室内機ダイアログの表示
            Using dlg As New IndoorUnitDialog(_indoorSheets)
                dlg.Parameter = Parameter
                dlg.Mode = EditMode.Create
                dlg.ShowDialog(Me)
            End Using

            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub EditToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripButton.Click
        Try
            '室内機ダイアログの表示
            Using dlg As New IndoorUnitDialog(_indoorSheets)
                dlg.Parameter = Parameter
                dlg.Mode = EditMode.Edit
                dlg.ShowDialog(Me)
            End Using

            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        Try
            'シートでコピー
            _indoorSheets.Copy(1)

            StoreState()

            '未保存
            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub MultiCopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiCopyToolStripButton.Click
        Try
            '設定ダイアログを表示する
            Using dlg As New UnitCopyDialog
                ' If the dialog is cancelled, the method returns without copying, storing a
                ' snapshot or changing the saved flag.
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return

                'シートでコピー
                _indoorSheets.Copy(dlg.Value)

                StoreState()

                '未保存
                IsSaved = False
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Try
            ' The user must confirm the delete. No is the default answer, so nothing is removed
            ' unless Yes is chosen.
            If ConfirmDelete() = False Then Return

            ' Among the edit actions, only delete also sets IsRefresh, so the owner recalculates
            ' when this window closes.
            _indoorSheets.Remove()

            StoreState()

            IsSaved = False

            '再計算必要
            IsRefresh = True
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpToolStripButton.Click
        Try
            _indoorSheets.Up()

            StoreState()

            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub DownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownToolStripButton.Click
        Try
            _indoorSheets.Down()

            StoreState()

            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UndoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripButton.Click
        Try
            ' Undo and Redo only move the solver. The sheet update happens in Restored, which the
            ' solver raises.
            _solver.Undo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub RedoToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripButton.Click
        Try
            _solver.Redo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "室内機シート内イベント"

    Private Sub IndoorUnitSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndoorUnitSheet.Click
        Try
            ' The edit, copy, delete and move commands are re-evaluated after clicks and selection
            ' changes in the sheet.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorUnitSheet_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles IndoorUnitSheet.CellDoubleClick
        Try
            '室内機ダイアログの表示
            Using dlg As New IndoorUnitDialog(_indoorSheets)
                dlg.Parameter = Parameter
                dlg.Mode = EditMode.Edit
                dlg.ShowDialog(Me)
            End Using

            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorUnitSheet_SelectionSizeChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.SelectionSizeChangedEventArgs) Handles IndoorUnitSheet.SelectionSizeChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "元に戻すイベント"


    ''' <summary>
    ''' Raised after each snapshot is stored, so Undo becomes available right after the first edit.
    ''' </summary>
    Private Sub Stored(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub Restored(ByVal sender As Object, ByVal e As RestoredEventArgs)
        Try
            ' BeginUpdate suspends repainting while the sheet is reloaded. EndUpdate sits in
            ' Finally, so the sheet repaints even if the reload throws.
            IndoorUnitSheet.BeginUpdate()
            _indoorSheets.SetValue()
            ' TryCast leaves the current selection unchanged when the restored state is not a
            ' ViewState.
            Dim state As ViewState = TryCast(e.State, ViewState)
            If state IsNot Nothing Then
                IndoorUnitSheet.SetSelectedRowIndexes(state.SelectedSelectable)
            End If

            ' Any restore marks the window unsaved, even one that returns to the last saved state.
            IsSaved = False

            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorUnitSheet.EndUpdate()
        End Try
    End Sub

#End Region

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' The sheet type is set before the editor is built on the sheet. The editor applies the
        ' style first and then fills in the values.
        IndoorUnitSheet.SheetType = UI.Forms.Control.SettingSheet.SheetTypes.IndoorUnitSheet
        _indoorSheets = New Sheets.IndoorListEditor(IndoorUnitSheet, Parameter.Settings, Parameter.Equipment)
        _indoorSheets.ChangeSheetStyle()
        _indoorSheets.SetValue()

        ' This reads as Rows.Count > 0: the first cell is selected only when at least one unit row
        ' exists, so an empty list gets no selection.
        If IndoorUnitSheet.Rows.Count <= 0 = False Then IndoorUnitSheet.SetSelectedRange(0, 0)

        ChangeControlEnabled()

        SetMenuItemCheck()
    End Sub

#Region "状態の保存と復元"
    Private Sub InitializeState()
        ' Integer.Parse throws if the UndoLimit setting is not a valid integer. The solver keeps
        ' at most that many steps.
        Dim undoLimit As Integer = Integer.Parse(AppUtils.GetAppSetting("UndoLimit"))

        ' The base snapshot holds the current settings and the current row selection. Every later
        ' Store reuses this same _viewState object.
        _viewState = New ViewState(Parameter.Settings, IndoorUnitSheet.GetSelectedRowIndexes())

        ' A new solver replaces any earlier one, and its Stored and Restored events are wired to
        ' this window. This is how the history is reset.
        _solver = New StateSolver(Of ViewState)(_viewState, undoLimit)
        AddHandler _solver.Stored, AddressOf Stored
        AddHandler _solver.Restored, AddressOf Restored
    End Sub



#End Region

    Private Sub AddEventHandler()
        ' At construction, each menu item in the Next drop-down is wired to the radio-group
        ' handler. Items added later are not wired.
        For Each item As ToolStripItem In NextToolStripSplitButton.DropDownItems
            If TypeOf item Is ToolStripMenuItem Then
                AddHandler DirectCast(item, ToolStripMenuItem).Click, AddressOf DropDownToolStripMenuItem_Click
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each menu item takes its state from the editor, and the matching toolbar button copies it.
    ''' Copy and multi-copy share CanCopy, so they are always enabled together.
    ''' </summary>
    Private Sub ChangeControlEnabled()
        OperationCreateToolStripMenuItem.Enabled = _indoorSheets.CanAdd
        CreateToolStripButton.Enabled = OperationCreateToolStripMenuItem.Enabled

        OperationEditToolStripMenuItem.Enabled = _indoorSheets.CanEdit
        EditToolStripButton.Enabled = OperationEditToolStripMenuItem.Enabled

        OperationCopyToolStripMenuItem.Enabled = _indoorSheets.CanCopy
        OperationMultiCopyToolStripMenuItem.Enabled = OperationCopyToolStripMenuItem.Enabled
        CopyToolStripButton.Enabled = OperationCopyToolStripMenuItem.Enabled
        MultiCopyToolStripButton.Enabled = OperationCopyToolStripMenuItem.Enabled

        OperationDeleteToolStripMenuItem.Enabled = _indoorSheets.CanRemove
        DeleteToolStripButton.Enabled = OperationDeleteToolStripMenuItem.Enabled

        OperationUpToolStripMenuItem.Enabled = _indoorSheets.CanUp
        UpToolStripButton.Enabled = OperationUpToolStripMenuItem.Enabled

        OperationDownToolStripMenuItem.Enabled = _indoorSheets.CanDown
        DownToolStripButton.Enabled = OperationDownToolStripMenuItem.Enabled

        ' _solver is Nothing while the window is hidden or when no settings were loaded, so Undo
        ' and Redo are then disabled.
        OperationUndoToolStripMenuItem.Enabled = If(_solver IsNot Nothing, _solver.CanUndo, False)
        UndoToolStripButton.Enabled = OperationUndoToolStripMenuItem.Enabled
        OperationRedoToolStripMenuItem.Enabled = If(_solver IsNot Nothing, _solver.CanRedo, False)
        RedoToolStripButton.Enabled = OperationRedoToolStripMenuItem.Enabled

        ' Indoor units are counted as the children of the zone setting. Unit connection needs only
        ' indoor units, while drawing, central control and print/check also need at least one
        ' outdoor unit.
        Dim hasIndoorUnit As Boolean = Parameter.Settings.ZoneSetting.Children.Count <> 0
        Dim hasOutdoorUnit As Boolean = Parameter.Settings.OutdoorSettings.Count <> 0
        NextUnitConnectionToolStripMenuItem.Enabled = hasIndoorUnit
        NextUnitConnectionDrawToolStripMenuItem.Enabled = hasIndoorUnit And hasOutdoorUnit
        NextCentralControllerToolStripMenuItem.Enabled = hasIndoorUnit And hasOutdoorUnit
        NextPrintSysmteCheckToolStripMenuItem.Enabled = hasIndoorUnit And hasOutdoorUnit
    End Sub

    Private Function GetNextWindow() As BaseWindow
        Dim n As WizardWindowRole = WizardWindowRole.None

        ' Select Case True takes the first checked item in this order. If none is checked,
        ' WizardWindowRole.None is passed to the navigator.
        Select Case True
            Case NextUnitConnectionToolStripMenuItem.Checked
                n = WizardWindowRole.UnitConnection
            Case NextUnitConnectionDrawToolStripMenuItem.Checked
                n = WizardWindowRole.UnitConnectionDraw
            Case NextCentralControllerToolStripMenuItem.Checked
                n = WizardWindowRole.BmsSetting
            Case NextPrintSysmteCheckToolStripMenuItem.Checked
                n = WizardWindowRole.PrintAndCheck
        End Select

        Return WizardNavigator.GetNextWindow(n, Me)
    End Function

    ''' <summary>
    ''' If no drop-down menu item is both checked and enabled, the first menu item is checked. For
    ''' example, if print/check was chosen but no outdoor units remain, the target falls back to the
    ''' first item. At least one menu item must exist, or firstMi stays Nothing.
    ''' </summary>
    Private Sub SetMenuItemCheck()
        Dim firstMi As ToolStripMenuItem = Nothing
        Dim isChecked As Boolean = False

        For Each it As ToolStripItem In NextToolStripSplitButton.DropDownItems
            If TypeOf it Is ToolStripMenuItem Then
                Dim mi As ToolStripMenuItem = DirectCast(it, ToolStripMenuItem)
                If firstMi Is Nothing Then firstMi = mi
                If mi.Checked AndAlso mi.Enabled Then
                    isChecked = True
                    Exit For
                End If
            End If
        Next

        If isChecked = False Then
            firstMi.Checked = True
        End If
    End Sub


    Private Sub StoreState()
        ' The current selection is written into the shared state just before Store, so each
        ' snapshot carries the rows to reselect when it is restored.
        _viewState.SelectedSelectable = IndoorUnitSheet.GetSelectedRowIndexes()

        _solver.Store()
    End Sub

    ''' <summary>
    ''' After settings change, the editor values and style are reset. A new undo history is started,
    ''' so earlier snapshots of the old settings cannot be restored. A recalculation is also flagged
    ''' and the window is marked unsaved.
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        MyBase.SettingChangeSuccess()

        _indoorSheets.ResetValue()
        _indoorSheets.ChangeSheetStyle()

        InitializeState()

        ChangeControlEnabled()

        IsRefresh = True

        IsSaved = False
    End Sub

    Protected Overrides Sub SettingChangeFailure()
        Try
            ' On failure, the sheet is only reloaded from the editor inside Begin/EndUpdate. The
            ' undo history and the saved flag are left as they are.
            IndoorUnitSheet.BeginUpdate()
            _indoorSheets.SetValue()

            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorUnitSheet.EndUpdate()
        End Try
    End Sub

    Private Function ConfirmDelete() As Boolean
        Dim result As DialogResult = MessageManager.Show(GetConfirmMessageID, _
                                                          MessageBoxButtons.YesNo, _
                                                          MessageBoxIcon.Question, _
                                                          MessageBoxDefaultButton.Button2)
        Return result = DialogResult.Yes
    End Function

    ''' <summary>
    ''' The first selected unit whose OutdoorUnitNo matches an existing outdoor setting switches the
    ''' confirmation to the message for outdoor and indoor units. If no selected unit matches, the
    ''' plain delete confirmation is used.
    ''' </summary>
    Private Function GetConfirmMessageID() As MessageID
        For Each row As Integer In IndoorUnitSheet.GetSelectedRowIndexes()
            Dim ui As Midarel.Entity.IndoorSetting = _indoorSheets.GetValue(row)
            Dim os As Midarel.Entity.OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(ui.OutdoorUnitNo)
            If os IsNot Nothing Then
                Return MessageID.InputOutdoorAndIndoorListSave
            End If
        Next
        Return MessageID.InputSaveConfirmDelete
    End Function

    ''' <summary>
    ''' 次の画面にいこうとするとき
    ''' </summary>
    Public Overrides Function ValidateWhenMoveForward() As String
        Dim emessage As String
        ' An empty string means the window may move on. With zero sheet rows the localized error
        ' message is returned, and the Next handler raises it as an ApplicationException.
        If IndoorUnitSheet.MaxRows = 0 Then
            '1室内機以上がない場合は、エラー
            emessage = MessageManager.GetMessage(MessageID.InputNoIndoorUnit)
        Else
            emessage = ""
        End If
        Return emessage
    End Function
End Class
