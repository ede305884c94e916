' Edits a single outdoor unit in the OutdoorUnitSheet grid and shows it as a system diagram.
' OutdoorDetailsEditor reads and writes the grid fields, UnitGraphics draws the diagram, and the
' list editors passed to the constructors are refreshed after a save. Saving always runs Check,
' then ContinuableConnecting, then SetValues; the Save button, form closing and Pretreatment all
' use this path, and Pretreatment guards Create, Copy, MultiCopy and row moves. _mode (create or
' edit), _initializing (which suppresses redraw and recalculation during bulk writes) and IsSaved
' (kept as the Save menu item's enabled state) are shared by all handlers. Count-violation
' exceptions from the pipeline roll back a unit still being created through UndoCreation.
Imports VALRIVIA.Framework.Common
Imports VALRIVIA.Framework.Globalization
Imports VALRIVIA.Framework.Utilities
Imports Midarel.Entity
Imports Midarel.Manager
Imports Midarel.St.Calculater
Imports Midarel.St.Connects
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Connects.Items
Imports Midarel.St.Entity
Imports Midarel.St.Extensions
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.Sheets
Imports Midarel.St.Submittal
Imports Midarel.St.Util
Imports Midarel.St.UI.Forms


''' <summary>
''' Each grid coordinate below is passed as (column, row). Column 0 holds the editable values. The
''' cell at column 1, row 3 is read as the "capacity automatic" flag.
''' </summary>
Public Class OutdoorUnitDialog
    Inherits BaseWindow

#Region "フィールド"

    ''' <summary>
    ''' 連動Indoorの情報を取得または設定します。
    ''' </summary>
    Private _connectedListEditor As IndoorListEditor

    ''' <summary>
    ''' 選択可能IndoorListの情報を取得または設定します。
    ''' </summary>
    Private _selectableListEditor As IndoorListEditor

    ''' <summary>
    ''' OutdoorListの情報を取得または設定します。
    ''' </summary>
    Private _outdoorListEditor As OutdoorListEditor

    ''' <summary>
    ''' Outdoor詳細情報を取得または設定します。
    ''' </summary>
    Private _detailEditor As OutdoorDetailsEditor

    ''' <summary>
    ''' Created in Initialize and used only by SetOutdoorDesign to draw the diagram for the current
    ''' grid values.
    ''' </summary>
    Private _graphics As UnitGraphics

    ''' <summary>
    ''' 入力モードを取得または設定します。
    ''' </summary>
    Private _mode As EditMode

    ''' <summary>
    ''' 初期化中かどうかを示す値を取得または設定します。
    ''' </summary>
    Private _initializing As Boolean

    ''' <summary>
    ''' 編集中のオブジェクトを取得または設定します。
    ''' </summary>
    Private _designCurrentObject As Integer

    ''' <summary>
    ''' 簡易パラメータモードかどうか示す値を取得または設定します。
    ''' </summary>
    Private _simpleMode As Boolean = False

    ''' <summary>
    ''' Outdoorの情報を取得または設定します。
    ''' </summary>
    Private _equipmentInfo As EquipmentInformation

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 情報ウインドウが保存済みかどうかを示す値を取得または設定します。
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Set(ByVal value As Boolean)
            ' The saved state has no field of its own: True disables both Save controls and False
            ' enables them, so the getter can read it back from the menu item.
            Me.FileSaveToolStripMenuItem.Enabled = (Not value)
            Me.SaveToolStripButton.Enabled = (Not value)
        End Set
        Get
            ' Because the flag lives in the control's Enabled property, anything else that enables
            ' or disables the Save menu item also changes IsSaved.
            Return Not Me.FileSaveToolStripMenuItem.Enabled
        End Get
    End Property

    ''' <summary>
    ''' 簡易パラメータモードかどうか示す値を取得または設定します。
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property SimpleMode() As Boolean
        Set(ByVal value As Boolean)
            ' Takes effect only at the next ChangeControlEnable call; setting it does not refresh
            ' the buttons by itself.
            Me._simpleMode = value
        End Set
        Get
            Return Me._simpleMode
        End Get
    End Property

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Builds only the designer controls. With this constructor the list editors stay Nothing and
    ''' _mode keeps its default value.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only the editor reference is stored. The dialog then works directly on the caller's list
    ''' editor, so copies and moves show in the caller's list.
    ''' </summary>
    Public Sub New(ByRef outdoorListEditor As OutdoorListEditor, ByVal mode As EditMode)
        Me.New()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _mode = mode
        _outdoorListEditor = outdoorListEditor
    End Sub

    ''' <summary>
    ''' Chains to the two-argument constructor, then adds the editor for the indoor units connected
    ''' to this outdoor unit.
    ''' </summary>
    Public Sub New(ByRef outdoorListEditor As OutdoorListEditor, ByRef indoorListEditor As IndoorListEditor, ByVal mode As EditMode)
        Me.New(outdoorListEditor, mode)

        _connectedListEditor = indoorListEditor
    End Sub

    ''' <summary>
    ''' Chains through the other constructors, so all three editors and the mode are set in one
    ''' call.
    ''' </summary>
    Public Sub New(ByRef outdoorListEditor As OutdoorListEditor, ByRef connectedListEditor As IndoorListEditor, ByRef selectableListEditor As IndoorListEditor, ByVal mode As EditMode)
        Me.New(outdoorListEditor, connectedListEditor, mode)

        _selectableListEditor = selectableListEditor
    End Sub

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' Initialize calls SetOutdoorUnitData, which marks the form saved. Here a unit being created
    ''' is marked unsaved again, so closing asks to save it, while an existing unit starts saved.
    ''' </summary>
    Private Sub OutdoorUnitDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' 初期表示時に保存済みフラグ変更で変更
        Me.IsSaved = (_mode <> EditMode.CreateEditMode)
    End Sub

    ''' <summary>
    ''' Asks the user about unsaved changes before closing. Cancel keeps the form open. No lets it
    ''' close without saving. Yes runs the same Check, ContinuableConnecting, SetValues pipeline as
    ''' the Save button. If that pipeline fails, message 514 asks again: OK closes anyway and
    ''' discards the changes, any other answer keeps the form open.
    ''' </summary>
    Private Sub OutdoorUnitWindow_FormClosing(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                Handles Me.FormClosing
        Try
            ' A form that is already saved closes without any prompt.
            If Me.IsSaved = True Then
                Return
            End If
            ' Message 500 is offered with Yes, No and Cancel; the three answers are handled below.
            Dim result As DialogResult = Me.ShowUnitConfirmMessage(500, MessageBoxButtons.YesNoCancel)
            ' 戻るコマンドで実行された後にウィンドウClose時のデータのチェックは行わない。(e.g. Connect or Create)
            If result = DialogResult.Cancel Then
                ' 保存せずに戻った場合
                e.Cancel = True
            ElseIf result = DialogResult.Yes Then

                'データの保存 ***********************************************************************************
                '入力データの前処理を行う
                Me.Check()

                'TypeAコネクトの処理
                If Me.ContinuableConnecting() = True Then

                    'コネクトに成功した場合
                    If Me.SetValues() = False Then
                        ' SetValues returns False when Register finds invalid input; the form
                        ' stays open so the user can correct it.
                        e.Cancel = True
                    End If
                Else
                    'コネクトできなかった場合
                    If (Me.MessageManager.Show(514, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK) Then
                        ' The connection was refused inside ContinuableConnecting, which already
                        ' showed its reason. Closing continues only if the user confirms with OK.
                        e.Cancel = True
                    End If
                End If
                ' ********************************************************************************** 保存終わり
            End If
            '============================= 例外処理 ================================
            '入力不足が発生した場合
        Catch ex As InadequateInputException
            ' Here the exception detail is shown only when the user chooses to stay. Choosing OK
            ' closes the form without reporting it.
            If (Me.MessageManager.Show(514, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK) Then
                Me.ShowInputException(ex)
                e.Cancel = True
            End If
        Catch ex As IndoorCountViolationException
            If (Me.MessageManager.Show(514, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK) Then
                Me.ShowIntegrityViolationException(ex)
                ' Removes a unit that was still being created, then keeps the form open.
                Me.UndoCreation()
                e.Cancel = True
            End If
        Catch ex As OutdoorCountViolationException
            If (Me.MessageManager.Show(514, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK) Then
                Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Shows the exception's own message ID, removes a unit still being created, and
                ' keeps the form open.
                Me.UndoCreation()
                e.Cancel = True
            End If
            'まだコネクト可能なスペースがある場合
        Catch ex As IntegrityViolationException
            If (Me.MessageManager.Show(514, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK) Then
                Me.ShowIntegrityViolationException(ex)
                e.Cancel = True
            End If
        Catch ex As ApplicationException
            ' Application and unexpected errors always cancel the close; no confirmation is asked.
            Me.ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
            e.Cancel = True
        End Try

    End Sub

#End Region

#Region "メニュー、ツールバーイベント処理"

    ''' <summary>
    ''' File-Saveクリック時に保存ボタンを呼び出します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu command goes through the toolbar button, so the save logic lives only in
        ' SaveToolStripButton_Click.
        Me.SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        ' Close raises FormClosing, so leaving through the menu still gets the unsaved-changes
        ' prompt and save pipeline.
        Try

            ' フォームを閉じます。
            Me.Close()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    'Create
    Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCreateToolStripMenuItem.Click
        ' Delegates to the toolbar handler, which asks Pretreatment about unsaved edits before
        ' creating a unit.
        Me.CreateToolStripButton.PerformClick()
    End Sub

    'Copy
    Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationCopyToolStripMenuItem.Click
        ' Delegates to the toolbar handler, which makes a single copy.
        Me.CopyToolStripButton.PerformClick()
    End Sub

    'Multicopy
    Private Sub OperationMultiCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMultiCopyToolStripMenuItem.Click
        ' Delegates to the toolbar handler, which asks for the copy count in UnitCopyDialog.
        Me.MultiCopyToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' OutdoorListの項目を一行上にずらします。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OperationUpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationUpToolStripMenuItem.Click
        ' Delegates to the toolbar button, which moves the row through MoveSelectedRow.
        Me.UpToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' OutdoorListの項目を一行下にずらします。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OperationDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationDownToolStripMenuItem.Click
        ' Delegates to the toolbar button, which moves the row through MoveSelectedRow.
        Me.DownToolStripButton.PerformClick()
    End Sub

    Private Sub ToolSubmittalDocumentToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles ToolSubmittalDocumentToolStripMenuItem.Click
        ' Uses the same product lookup as the toolbar button.
        Me.SubmittalDocumentToolStripButton.PerformClick()
    End Sub

    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try

            ' An ExceedPowerException raised while the dialog is handled gets its own horsepower
            ' message; any other error goes to the generic handler.
            ShowDesignConditionDialog()
        Catch ex As ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 設定ダイアログの表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ' Passes the current option settings. Horsepower overruns get their own message, as
            ' with the design-condition dialog.
            Me.ShowSettingDialog(Parameter.Settings.OptionSetting)
        Catch ex As ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        MyBase.ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        MyBase.ShowVersionDialog()
    End Sub

    ''' <summary>
    ''' Saves without asking, running Check, ContinuableConnecting and SetValues in that order.
    ''' Unlike closing, the result of SetValues is ignored: on invalid input the form simply stays
    ''' unsaved. EndUpdate sits in Finally so the sheet leaves update mode even when a check throws.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            Me.OutdoorUnitSheet.BeginUpdate()

            'データの保存 ***********************************************************************************
            '入力データの前処理を行う
            Me.Check()

            'TypeAコネクトの処理
            If Me.ContinuableConnecting() = True Then

                'コネクトに成功した場合
                Me.SetValues()
            End If
            ' ********************************************************************************** 保存終わり

            '============================= 例外処理 ================================
            '入力不足が発生した場合
        Catch ex As InadequateInputException
            Me.ShowInputException(ex)
            '流入台数が多すぎる場合
        Catch ex As IndoorCountViolationException
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
            'まだコネクト可能なスペースがある場合
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Starts a new unit. Pretreatment first settles unsaved edits; a False result (Cancel, or a
    ''' save that failed) aborts. The new setting is then loaded into the grid, its capacity
    ''' recalculated, and the diagram drawn from the result.
    ''' </summary>
    Private Sub CreateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripButton.Click
        Try

            ' ？画面データチェック
            If Me.Pretreatment() = False Then
                Return
            End If
            Me.OutdoorUnitSheet.BeginUpdate()

            'データの保存 ***********************************************************************************

            _mode = EditMode.CreateEditMode
            ' 新規情報を作成する
            _detailEditor.EditOutdoor = Me.CreateOutdoor()
            ' 全フィールドを再設定する
            Me.SetOutdoorUnitData()
            ' 容量をセットする
            Me.ReCalculateCapacity()

            ' Runs after ReCalculateCapacity so the diagram shows the capacity chosen for the new
            ' unit.
            Me.SetOutdoorDesign()

            ' コントロールが操作可能かどうかを設定
            Me.ChangeControlEnable(_mode)

            ' ********************************************************************************** 保存終わり

            '============================= 例外処理 ================================
            '入力不足が発生した場合
        Catch ex As InadequateInputException
            Me.ShowInputException(ex)
            '流入台数が多すぎる場合
        Catch ex As IndoorCountViolationException
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
            'まだコネクト可能なスペースがある場合
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current unit once through the list editor and then loads the list editor's
    ''' current value into the grid. The owner is marked unsaved because its list has changed.
    ''' </summary>
    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        Try


            ' ？画面データチェック
            If Me.Pretreatment() = False Then
                Return
            End If
            Me.OutdoorUnitSheet.BeginUpdate()

            'データの保存 ***********************************************************************************

            Me._outdoorListEditor.Copy(1)
            ' After a copy there is an entry in the list, so the form moves to edit mode and Copy,
            ' MultiCopy, Up and Down can be enabled again.
            _mode = EditMode.EditMode
            '入力モードの制限
            Me.ChangeControlEnable(_mode)


            Me._detailEditor.EditOutdoor = _outdoorListEditor.GetValue()

            ' 全フィールドを再設定する
            Me.SetOutdoorUnitData()
            ' The owner's list changed, so it is refreshed and marked unsaved (False). This dialog
            ' itself was marked saved by SetOutdoorUnitData.
            Me.SetParentRefresh(False)

            ' 系統図を再描画します。
            Me.SetOutdoorDesign()

            ' ********************************************************************************** 保存終わり

            '============================= 例外処理 ================================
            '入力不足が発生した場合
        Catch ex As InadequateInputException
            Me.ShowInputException(ex)
            '流入台数が多すぎる場合
        Catch ex As IndoorCountViolationException
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
            'まだコネクト可能なスペースがある場合
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Copy, but the copy count comes from UnitCopyDialog. Any result other than OK
    ''' returns, and the Using block still disposes the dialog.
    ''' </summary>
    Private Sub MultiCopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiCopyToolStripButton.Click
        Try
            ' ？画面データチェック
            If Me.Pretreatment() = False Then
                Return
            End If
            Me.OutdoorUnitSheet.BeginUpdate()

            'データの保存 ***********************************************************************************
            Using dialog As New UnitCopyDialog
                Select Case dialog.ShowDialog(Me)
                    Case DialogResult.OK
                        ' The wait cursor covers the copy and the grid reload.
                        Cursor.Current = Cursors.WaitCursor


                        'コピーの実行
                        Me._outdoorListEditor.Copy(dialog.Value)
                        _mode = EditMode.EditMode
                        '入力モードの制限
                        Me.ChangeControlEnable(_mode)


                        ' Reads the list editor's current value after the copy and makes it the
                        ' setting being edited.
                        Dim editinfo As OutdoorSetting = _outdoorListEditor.GetValue()
                        Me._detailEditor.EditOutdoor = editinfo

                        ' 全フィールドを再設定する
                        Me.SetOutdoorUnitData()
                        Me.SetParentRefresh(False)
                        ' 系統図を再描画します。
                        Me.SetOutdoorDesign()

                        Cursor.Current = Cursors.Default
                    Case Else
                        Return
                End Select

            End Using
            ' ********************************************************************************** 保存終わり

            '============================= 例外処理 ================================
            '入力不足が発生した場合
        Catch ex As InadequateInputException
            Me.ShowInputException(ex)
            '流入台数が多すぎる場合
        Catch ex As IndoorCountViolationException
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
            'まだコネクト可能なスペースがある場合
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' OutdoorListの項目を一行上にずらします。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpToolStripButton.Click
        ' Passes the list editor's Up method as a delegate so the up and down paths share
        ' MoveSelectedRow.
        Me.MoveSelectedRow(AddressOf Me._outdoorListEditor.Up)
    End Sub

    ''' <summary>
    ''' OutdoorListの項目を一行下にずらします。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DownToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownToolStripButton.Click
        ' Same as Up, using the list editor's Down method.
        Me.MoveSelectedRow(AddressOf Me._outdoorListEditor.Down)
    End Sub

    ''' <summary>
    ''' 選択中Outdoor情報をリスト上で移動させます。
    ''' </summary>
    ''' <param name="moveAction">実際に移動を行うメソッドのデリゲート</param>
    ''' <remarks></remarks>
    Private Sub MoveSelectedRow(ByVal moveAction As MethodInvoker)
        ' Pretreatment runs first so unsaved edits are saved or dropped before the selected row
        ' changes. After the move, the list's current value becomes the edited setting. The detail
        ' sheet and any indoor list sheets are held in update mode while the grid and diagram are
        ' rebuilt, and Finally closes them with the same Nothing checks.
        Try
            ' ？画面データチェック
            If Me.Pretreatment() = False Then
                Return
            End If

            '入力モードの設定
            Me._mode = EditMode.EditMode
            ' The move is performed by the list editor's Up or Down before the grid reads the
            ' list's current value.
            moveAction.Invoke()
            ' 現行の内容を取得
            Dim info As OutdoorSetting = _outdoorListEditor.GetValue()
            ' The grid is then loaded from this setting.
            _detailEditor.EditOutdoor = info
            _detailEditor.Sheets.BeginUpdate()
            If Not _connectedListEditor Is Nothing Then
                _connectedListEditor.Sheets.BeginUpdate()
            End If
            If Not _selectableListEditor Is Nothing Then
                _selectableListEditor.Sheets.BeginUpdate()
            End If
            'Unittype comboの設定
            _detailEditor.SetUnitTypeCombo()
            ' 全フィールドを再設定する
            Me.SetOutdoorUnitData()
            ' 系統図を再描画します。
            Me.SetOutdoorDesign()

            ' コントロールが操作可能かどうかを設定
            Me.ChangeControlEnable(_mode)

            ' The new order is the owner's unsaved change.
            Me.SetParentRefresh(False)

        Catch ex As InadequateInputException
            Me.ShowInputException(ex)
        Catch ex As IndoorCountViolationException
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            _detailEditor.Sheets.EndUpdate()
            If Not _connectedListEditor Is Nothing Then
                _connectedListEditor.Sheets.EndUpdate()
            End If
            If Not _selectableListEditor Is Nothing Then
                _selectableListEditor.Sheets.EndUpdate()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 図面出力ボタンの機能実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SubmittalDocumentToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmittalDocumentToolStripButton.Click
        Try
            ' Unit type comes from column 0, row 2 and capacity from column 0, row 3. The
            ' equipment lookup returns Nothing for an unknown pair, and then no documents are
            ' opened.
            Dim type As UnitTypes = Me.OutdoorUnitSheet.GetValue(Of UnitTypes)(0, 2)
            Dim cap As Integer = Me.OutdoorUnitSheet.GetValue(Of Integer)(0, 3)
            Dim product As OutdoorCapacity = Parameter.Equipment.GetOutdoorCapacity(type, cap)
            If Not product Is Nothing Then

                For Each file In SubmittalFileRecognizer.Recognize(product, True)


                    ' Process.Start opens each recognized file with its shell-associated program.
                    Process.Start(file.FilePath)
                Next
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

#End Region

#Region "アウトドアイベント処理"

    'Cellの変更完了(Cellがコミットされたときに発生)
    Private Sub OutdoorUnitSheet_KeyPress(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles OutdoorUnitSheet.KeyPress
        Try
            ' Only the cell at column 0, row 1 is filtered.
            If (Me.OutdoorUnitSheet.ActivePosition.Column = 0 AndAlso _
                    Me.OutdoorUnitSheet.ActivePosition.Row = 1) Then

                ' Setting Handled to True discards a typed character that
                ' PathUtils.IsInvalidFileNameChars flags.
                e.Handled = PathUtils.IsInvalidFileNameChars(e.KeyChar)

            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles check boxes. Any click marks the form unsaved, but only rows 3 to 5 lead to a
    ''' capacity update, row visibility update and redraw. Column 2, rows 3 and 4 exclude each
    ''' other: checking (2,3) clears (2,4), and checking (2,4) clears (2,3). Unchecking either
    ''' leaves the other unchanged.
    ''' </summary>
    Private Sub OutdoorUnitSheet_CellCheckedChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutdoorUnitSheet.CellCheckedChanged
        Try
            OutdoorUnitSheet.ManualInput()
            Me.IsSaved = False
            Select Case e.Position.Row
                Case 3, 4, 5    '優先接続チェック、優先切替チェック、新効チェック
                    If (OutdoorUnitSheet.GetValue(Of Boolean)(e.Position) = True) Then
                        If (e.Position.Column = 2 AndAlso e.Position.Row = 3) Then
                            'チェック入れた方がON
                            OutdoorUnitSheet.SetValue(2, 4, False) '優先切替確認解除(位置要確認)
                        ElseIf (e.Position.Column = 2 AndAlso e.Position.Row = 4) Then
                            'チェック入れた方がON
                            OutdoorUnitSheet.SetValue(2, 3, False) '優先接続確認解除(位置要確認)
                        End If
                    End If
                Case Else
                    ' Other rows return before BeginUpdate, so no recalculation or redraw happens
                    ' for them.
                    Return
            End Select
            OutdoorUnitSheet.BeginUpdate()
            Me._detailEditor.ChangeSelectingCapacity()
            Me._detailEditor.SetVisibleRow()
            ' 系統図を再描画します。
            Me.SetOutdoorDesign()
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            OutdoorUnitSheet.EndUpdate()
        End Try
    End Sub
    Private Sub OutdoorUnitSheet_CellDropOpen(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutdoorUnitSheet.CellDropOpen
        Try
            ' Commits pending manual input before the drop-down list opens.
            OutdoorUnitSheet.ManualInput()
            OutdoorUnitSheet.BeginUpdate()
            OutdoorUnitSheet.EndUpdate()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 選択インデックスが変更された場合の処理。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorUnitSheet_CellSelectedIndexChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutdoorUnitSheet.CellSelectedIndexChanged
        ' Reacts to combo selections in column 0. objValue is read before ManualInput commits the
        ' cell. Row 2 (unit type) rebuilds the capacity, priority and max-selection combos. Row 3
        ' rebuilds the max-selection combo and capacity control. Rows 7 and 9 recalculate capacity
        ' only when the automatic flag at (1,3) is set. Every handled row finishes with a redraw,
        ' except 7 and 9 when the flag is off.
        Try
            Dim objValue As Object = OutdoorUnitSheet.GetValue(e.Position)
            '手動入力を確定
            OutdoorUnitSheet.ManualInput()
            Me.IsSaved = False
            '項目別に処理を割り振る
            Select Case e.Position.Column
                Case 0
                    OutdoorUnitSheet.BeginUpdate()
                    Select Case e.Position.Row
                        Case 2
                            '以下、Unittype変更時の処理
                            'UnitTypeComboが操作されたときの処理
                            '最大Capacity Type用の値を事前退避
                            Dim defaultval As Integer = OutdoorUnitSheet.GetValue(Of Integer)(0, 7)
                            ' 選択された情報を取得
                            Dim outdoorType As UnitTypes = CType(objValue, UnitTypes)
                            ' Capacityタイプコンボを抜き取り再設定
                            _detailEditor.SetCapacityCombo(True)
                            ' Priority設定チェックボックスの有効、無効を設定
                            _detailEditor.SetPriorityCheckboxVisible()
                            ' Capacityコンボボックスの内容を設定
                            _detailEditor.ChangeSelectingCapacity()
                            ' 最大接続比率コンボセット
                            _detailEditor.SetMaxSelectionCombo()
                            ' 最大接続比率コンボ初期選択
                            _detailEditor.SetMaxSelectionValue(defaultval)
                            ' Capacity control, high-heating and indoor-selection availability all
                            ' depend on the new unit type, so they are re-evaluated after the
                            ' combos.
                            _detailEditor.ChangeCapacityControl()
                            _detailEditor.ChangeHighHeatingEnabled()
                            _detailEditor.ChangeIndoorSelectionModeEnabled()
                            '行の表示非表示の再設定
                            _detailEditor.SetVisibleRow()

                            ' 系統図を再描画します。
                            Me.SetOutdoorDesign()
                        Case 3
                            'UnitSeriesComboの状態変更により最大操作種別が変更される
                            ' 最大接続比率コンボセット
                            _detailEditor.SetMaxSelectionCombo()
                            _detailEditor.ChangeCapacityControl()
                            _detailEditor.SetVisibleRow()
                            ' 系統図を再描画します。
                            Me.SetOutdoorDesign()
                        Case 7
                            If (OutdoorUnitSheet.GetValue(Of Boolean)(1, 3) = True) Then
                                'High Efficiencyについて変更があった場合の部分
                                Me.ReCalculateCapacity()
                                ' 系統図を再描画します。
                                Me.SetOutdoorDesign()
                            End If
                        Case 9
                            '以下、PIPE LENGTH AUTOの変更に対して行う処理
                            'MaxCapacity Type comboの処理
                            _detailEditor.SetCapacityCombo(False)
                            _detailEditor.ChangeCapacityControl()
                            _detailEditor.ChangeSelectingCapacity()
                            If (OutdoorUnitSheet.GetValue(Of Boolean)(1, 3) = True) Then
                                '容量の再計算を行う
                                ' Capticityコンボボックスの設定を行う
                                Me.ReCalculateCapacity()
                                ' 系統図を再描画します。
                                Me.SetOutdoorDesign()
                            End If
                    End Select
                Case Else
            End Select

            '============================= 例外処理 ================================
        Catch ex As IndoorCountViolationException
            ' As in the save path, a too-many-indoor-units error removes a unit that is still
            ' being created.
            Me.ShowIntegrityViolationException(ex)
            Me.UndoCreation()
            'まだコネクト可能なスペースがある場合
        Catch ex As OutdoorCountViolationException
            Me.MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.UndoCreation()
        Catch ex As IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            OutdoorUnitSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' 値の変更中に発生するイベント。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorUnitSheet_ValueChanging(ByVal sender As System.Object, _
                                                ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs) Handles OutdoorUnitSheet.ValueChanging
        ' Changes made while the form initializes are not validated.
        If (Me.Initializing = True) Then
            Return
        End If

        If (e.Position.Column <> 0) Then
            Return
        End If

        Select Case e.Position.Row
            Case 10
                ' Validates the value before it is accepted. A clone of the edited setting takes
                ' the current grid values and the pending FA intake value, then
                ' FAIntakeTemperatureRule checks it. On failure, message 1103 is shown and Cancel
                ' keeps the old value. Working on a clone leaves EditOutdoor unchanged.
                Dim info As OutdoorSetting = _detailEditor.EditOutdoor.Clone
                ' 現在入力されている値を設定
                _detailEditor.GetValue(info)
                info.CoolingWetForFAIntake = Convert.ToDouble(e.Value)
                Dim rule As TemperatureDownRule = New FAIntakeTemperatureRule(Parameter.Settings)
                If (rule.IsMatch(info) = False) Then
                    Me.MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.Cancel = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only column 0 edits count. Each one marks the form unsaved, and row 3 (capacity)
    ''' re-evaluates whether submittal documents exist.
    ''' </summary>
    Private Sub OutdoorUnitSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles OutdoorUnitSheet.ValueChanged
        Try
            If (e.Position.Column <> 0) Then
                Return
            End If

            Me.IsSaved = False

            Select Case e.Position.Row
                Case 3
                    ChangeSubmittalDocumentEnabled()
            End Select

            ' For a pipe-length cell with the equivalent-factor option on, the handler stops once
            ' CalculateEquivalentLength returns True. Otherwise, pipe-length and height cells go
            ' on to recalculate capacity (when automatic) and redraw. Any other cell returns here.
            If (_detailEditor.IsPipeLengthPosition(e.Position) = True) Then
                If (Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck = True) Then
                    If (_detailEditor.CalculateEquivalentLength(e.Position) = True) Then
                        Return
                    End If
                End If
            ElseIf (_detailEditor.IsHeightPosition(e.Position) = False) Then
                Return
            End If

            '配管長情報や高低差が変わった時点で全Unitの容量を再計算
            If (Me.OutdoorUnitSheet.GetValue(Of Boolean)(1, 3) = True) Then

                Me.ReCalculateCapacity()
            End If


            ' 系統図を再描画します。
            Me.SetOutdoorDesign()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub OutdoorUnitSheet_LeaveEdit(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveEditEventArgs) Handles OutdoorUnitSheet.LeaveEdit
        Try
            ' When Validate throws, Cancel keeps the cell in edit mode after the error is shown.
            _detailEditor.Validate()
        Catch ex As Exception
            'NG時はフォーカスの維持は既に行っているので例外発生を知らせるのみダイアログ
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

#End Region


#Region "その他ロケール"


#Region "リンク"

    Private Sub LinkToolStripStatusLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LinkToolStripStatusLabel.Click
        Try
            ' The tag holds the project link set by Initialize and SettingChangeSuccess. A missing
            ' or empty value opens nothing, and a non-string tag fails the DirectCast and is
            ' reported by the Catch.
            Dim path As String = If(LinkToolStripStatusLabel.Tag IsNot Nothing, DirectCast(LinkToolStripStatusLabel.Tag, String), String.Empty)
            If (String.IsNullOrEmpty(path) = False) Then
                ' Process.Start hands the path to the shell, which opens it with the associated
                ' program.
                Process.Start(path)
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


#End Region

#End Region

#Region "メソッド"


    ''' <summary>
    ''' 情報ウィンドウを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' Builds the editor and graphics, loads equipment information (which CreateOutdoor needs),
        ' then loads the unit to edit: a new one in create mode, or the list editor's current one
        ' in edit mode. The combos are set before the data is written. SetOutdoorUnitData already
        ' clears _initializing, so the explicit True only covers the combo setup. Capacity
        ' recalculation and drawing run last, once the flag is off.
        MyBase.Initialize()
        Try
            Me.OutdoorUnitSheet.BeginUpdate()
            ' メッセージマネージャーを設定
            Me.OutdoorUnitSheet.MessageManager = Me.MessageManager
            ' Every later grid access goes through this editor, so it must exist before any data
            ' is loaded.
            _detailEditor = New OutdoorDetailsEditor(Me.OutdoorUnitSheet, Parameter.Settings, Parameter.Equipment)
            _detailEditor.ChangeSheetStyle()
            _graphics = New UnitGraphics(Me.UnitDesignDraw, Parameter.Settings, Parameter.Equipment)

            Me.LoadEquipmentInformation()

            ' 入力モードを設定
            _initializing = True

            ' 編集するデータを取得
            Dim info As OutdoorSetting = Nothing
            ' For a mode other than these two, info stays Nothing and the editor gets no setting.
            If _mode = EditMode.CreateEditMode Then
                ' 追加されるデータを取得
                info = Me.CreateOutdoor()
            ElseIf _mode = EditMode.EditMode Then
                ' Outdoorマスタから
                info = _outdoorListEditor.GetValue()
            End If
            ' 詳細エディタにデータを設定
            _detailEditor.EditOutdoor = info
            ' UnitTypeCombo設定
            _detailEditor.SetUnitTypeCombo()
            ' Capacityコンボボックスの設定を行う
            _detailEditor.SetCapacityCombo(False)
            ' Priority設定チェックボックスの有効、無効を設定
            _detailEditor.SetPriorityCheckboxVisible()
            ' 最大接続比率コンボボックスの設定を行う
            _detailEditor.SetMaxSelectionCombo()
            _detailEditor.SetWiringSystemCombo()
            ' フィールドの内容を再設定する
            Me.SetOutdoorUnitData()
            ' 入力モードの制限
            Me.ChangeControlEnable(_mode)
            '資料の宣言
            Me.ChangeSubmittalDocumentEnabled()
            'Unit行の可視不可視設定
            Dim manager As BmsManager = New BmsManager
            Dim info2 As BmsEntity = manager.GetBmsEntity(Parameter.Settings.CentralControllerSetting.BmsSystem)
            ' Row 14 is shown only when the configured BMS system allows a selectable power
            ' supply.
            Me.OutdoorUnitSheet.Rows(14).Hidden = Not (info2.IsSelectablePowerSupply)
            '情報格納タグの設定
            Me.LinkToolStripStatusLabel.Tag = Parameter.Project.UrlLinkAddress
            _initializing = False

            '容量の再計算を行う
            ' Capticityコンボボックスの設定を行う
            Me.ReCalculateCapacity()
            ' 系統図を再描画します。
            Me.SetOutdoorDesign()
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' 設備情報をロードする
    ''' </summary>
    Private Sub LoadEquipmentInformation()
        ' The information depends on the configured frequency and customer, and is read again only
        ' when Initialize runs.
        Dim manager As EquipmentInformationManager = New EquipmentInformationManager
        _equipmentInfo = manager.GetInformation(Parameter.Settings.Frequency, Parameter.Settings.Customer)
    End Sub

    ''' <summary>
    ''' 情報ウインドウをクリアします。
    ''' </summary>
    Private Sub Clear()
        ' 詳細情報をクリア
        _detailEditor.Clear()
        ' 最大接続比率を設定
        _detailEditor.SetMaxSelectionValue(100)
        ' 初期状態としてCoolで可視化を設定
        _detailEditor.SetVisibleRow()
    End Sub

    ''' <summary>
    ''' 入力モードに応じてコントロールを制御します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeControlEnable(ByVal mode As EditMode)

        ' Create depends only on simple mode.
        Me.OperationCreateToolStripMenuItem.Enabled = (Not Me.SimpleMode)
        Me.CreateToolStripButton.Enabled = (Not Me.SimpleMode)
        ' Copy needs edit mode. For example, CreateEditMode gives False even with simple mode off.
        ' Up and Down also follow the list editor's CanUp and CanDown, and each button mirrors its
        ' menu item.
        Dim enabled As Boolean = mode = EditMode.EditMode And (Not Me.SimpleMode)
        Me.OperationCopyToolStripMenuItem.Enabled = enabled
        Me.OperationMultiCopyToolStripMenuItem.Enabled = enabled
        Me.CopyToolStripButton.Enabled = enabled
        Me.MultiCopyToolStripButton.Enabled = enabled
        Me.OperationUpToolStripMenuItem.Enabled = _outdoorListEditor.CanUp And (Not Me.SimpleMode)
        Me.UpToolStripButton.Enabled = Me.OperationUpToolStripMenuItem.Enabled
        Me.OperationDownToolStripMenuItem.Enabled = _outdoorListEditor.CanDown And (Not Me.SimpleMode)
        Me.DownToolStripButton.Enabled = Me.OperationDownToolStripMenuItem.Enabled
    End Sub


    ''' <summary>
    ''' 現ユニットタイプに合わせた資料ダウンロードドキュメントを有効化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeSubmittalDocumentEnabled()
        ' Reads the same cells as the submittal button handler.
        Dim type As UnitTypes = Me.OutdoorUnitSheet.GetValue(Of UnitTypes)(0, 2)
        Dim cap As Integer = Me.OutdoorUnitSheet.GetValue(Of Integer)(0, 3)
        Dim product As OutdoorCapacity = Parameter.Equipment.GetOutdoorCapacity(type, cap)

        ' Enabled only when the equipment lookup finds a product and the recognizer returns at
        ' least one file. The toolbar button copies the menu item's state.
        Me.ToolSubmittalDocumentToolStripMenuItem.Enabled = (Not product Is Nothing AndAlso
                                                    SubmittalFileRecognizer.Recognize(product, True).Any)
        Me.SubmittalDocumentToolStripButton.Enabled = Me.ToolSubmittalDocumentToolStripMenuItem.Enabled
    End Sub

    ''' <summary>
    ''' 対応しないIndoorとの接続を解除します。
    ''' </summary>
    Private Sub DeleteConnectedIndoorUnit(ByVal isAll As Boolean)
        ' Works on the stored EditOutdoor through OutdoorDetails, not on a clone, so the
        ' disconnections apply to the real setting.
        Dim outdoor As OutdoorDetails = New OutdoorDetails(_detailEditor.EditOutdoor, Parameter.Settings, Parameter.Equipment)

        ' 全てまたは対応しないIndoorを解除します。
        If (isAll = True) Then
            ' Always disconnects the first remaining number. The loop ends only because each
            ' DisconnectIndoor removes that number from ConnectedIndoorNo.
            Do While 0 < outdoor.ConnectedIndoorNo.Count
                outdoor.DisconnectIndoor(outdoor.ConnectedIndoorNo(0))
            Loop
            outdoor.RemoveConnectedUnit()
        Else
            ' 対応しないIndoorとの連動を解除します。
            Dim current As UnitTypes = outdoor.UnitType
            ' The unit type is swapped to the grid's selection so DisconnectNotSuppored judges
            ' against the new type, and then restored; only the indoor links change.
            outdoor.UnitType = Me.OutdoorUnitSheet.GetValue(Of UnitTypes)(0, 2)
            outdoor.DisconnectNotSuppored()
            outdoor.UnitType = current
        End If

        ' 機種選択にかかわらず関連が切断されていることに注意

        ' 再描画を行います。
        _outdoorListEditor.SetRow(outdoor.No)
        If (Not _connectedListEditor Is Nothing) Then
            _connectedListEditor.SetListConnected(_detailEditor.EditOutdoor.No)
        End If
        If (Not _selectableListEditor Is Nothing) Then
            _selectableListEditor.SetListSelectable()
        End If

    End Sub

    ''' <summary>
    ''' 現在の情報で系統図を描画します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOutdoorDesign()
        ' Skipped during bulk writes; the caller draws once the flag is cleared.
        If (_initializing = True) Then
            Return
        End If

        ' 情報を更新する
        Me.OutdoorUnitSheet.ManualInput()

        ' 画面の情報を一度取得します。
        Dim info As OutdoorSetting = _detailEditor.EditOutdoor.Clone
        ' The diagram comes from a clone filled with the current grid values, so drawing never
        ' changes EditOutdoor.
        _detailEditor.GetValue(info)
        Dim outdoor As OutdoorDetails = New OutdoorDetails(info, Parameter.Settings, Parameter.Equipment)

        ' 容量自動の場合
        If (_mode = EditMode.EditMode AndAlso outdoor.CapacityAuto = True) Then
            ' Only edit mode with automatic capacity picks a capacity again; create mode draws the
            ' capacity as entered. A result other than Logically sets CapacityNo to -1 on this
            ' preview only.
            Dim result As ConnectingResult = outdoor.UpdateSelectedCapacity()
            If result <> ConnectingResult.Logically Then
                ' 容量を破棄（最も小さい物に）して再計算
                outdoor.CapacityNo = -1
            End If
        End If

        ' 系統図を再描画します。
        _graphics.DrawOutdoorObject(outdoor)

    End Sub

    ''' <summary>
    ''' フィールドの内容を動作モードから再設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOutdoorUnitData()
        ' Raising the flag keeps the writes from triggering redraws and recalculations. It is
        ' lowered unconditionally at the end, which also ends any flag a caller raised earlier.
        _initializing = True

        ' 情報の内容をクリア
        Me.Clear()

        ' チェックを実施せず、実際の値の設定のみを行う。
        _detailEditor.SetValue()

        ' The grid now matches the stored setting, so the form counts as saved. Callers that need
        ' unsaved must set it again afterwards.
        Me.IsSaved = True
        _initializing = False
    End Sub

    'Equivalent Lengthの設定(Settingでもちいられた場合に変更される用に)
    Private Sub SetPipeLength()

        ' Each equivalent length is its actual length times the factor; for example, 10 with a
        ' factor of 1.2 gives 12. When the option is off, nothing changes.
        If (Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck = True) Then
            Dim factor As Double = Convert.ToDouble(Parameter.Settings.OptionSetting.Specify.EquivalentFactor)
            Dim actualLength As Double = Convert.ToDouble(Me.OutdoorUnitSheet.GetValue(0, OutdoorDetailsEditor.Rows.ActualMainPipeLength))

            Me.OutdoorUnitSheet.SetValue(0, OutdoorDetailsEditor.Rows.EquivalentMainPipeLength, actualLength * Convert.ToDouble(Parameter.Settings.OptionSetting.Specify.EquivalentFactor))

            For i As Integer = OutdoorDetailsEditor.Rows.ActualTShapeLA To OutdoorDetailsEditor.Rows.ActualTShapeLB
                actualLength = Convert.ToDouble(Me.OutdoorUnitSheet.GetValue(0, i))
                ' Each equivalent row sits at a fixed offset from its actual row. The loop depends
                ' on both blocks having the same order, from LA to LB.
                Me.OutdoorUnitSheet.SetValue(0, i + OutdoorDetailsEditor.Rows.EquivalentTShapeLA - OutdoorDetailsEditor.Rows.ActualTShapeLA, actualLength * factor)
            Next

            For i As Integer = OutdoorDetailsEditor.Rows.ActualOutdoorLa To OutdoorDetailsEditor.Rows.ActualOutdoorLd
                actualLength = Convert.ToDouble(Me.OutdoorUnitSheet.GetValue(0, i))
                ' Same offset mapping for the outdoor branch rows, LA through LD.
                Me.OutdoorUnitSheet.SetValue(0, i + OutdoorDetailsEditor.Rows.EquivalentOutdoorLa - OutdoorDetailsEditor.Rows.ActualOutdoorLa, actualLength * factor)
            Next

        End If


    End Sub

    ''' <summary>
    ''' 全体の整合性を調整する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check()

        ' The editor's checks run first, then the wiring-system check on the grid values.
        ' Exceptions from either go to the caller's Catch blocks.
        _detailEditor.Check()

        Me.CheckOutdoorOfWiringSystem()

    End Sub

    ''' <summary>
    ''' Outdoorの配管長制約をチェックする
    ''' </summary>
    Private Sub CheckOutdoorOfWiringSystem()
        ' Checks a clone that holds the grid values, so the setting is checked before Register
        ' commits anything.
        Dim info As OutdoorSetting = _detailEditor.EditOutdoor.Clone
        _detailEditor.GetValue(info)
        Dim outdoor As OutdoorDetails = New OutdoorDetails(info, Parameter.Settings, Parameter.Equipment)
        Calculater.IntegrityChecker.CheckOutdoorOfWiringSystem(outdoor, Parameter.Settings)

    End Sub

    ''' <summary>
    ''' 連続して室内機を接続可能かどうかを返します。
    ''' </summary>
    ''' <returns></returns>
    Private Function ContinuableConnecting() As Boolean
        ' 情報を更新
        OutdoorUnitSheet.ManualInput()

        'Validate済みの値をバインド
        If (_mode <> EditMode.EditMode) Then
            Return True
        End If

        ' Compares the stored setting (source) with the grid values (info). A changed indoor
        ' selection mode, or a changed unit type that connects indoor units one by one, leaves the
        ' decision to the user and skips the capacity checks. For example, changing the mode from
        ' All to None asks with DisconnectAllIndoorUnit.
        Dim source As OutdoorSetting = _detailEditor.EditOutdoor
        '入力画面の値を取得する
        Dim info As OutdoorSetting = source.Clone
        _detailEditor.GetValue(info)

        Dim outdoor As OutdoorDetails = New OutdoorDetails(info, Parameter.Settings, Parameter.Equipment)

        ' 予め室内機との連動を解除した場合またはタイプを変更した上で対応しない場合
        If (source.IndoorSelectionMode <> info.IndoorSelectionMode OrElse
            (source.UnitType <> info.UnitType AndAlso outdoor.IndoorOneByOne = True)) Then
            Return Me.ContinuableChangingIndoorSelectionMode(info.IndoorSelectionMode, _
                 ((source.UnitType <> info.UnitType) AndAlso (outdoor.IndoorOneByOne = True)))
        End If

        ' 容量を再計算しない場合は、情報に問題がないと判断されるのでここでは行わない。
        ' 手動入力の場合容量が許す範囲での入力がされているのかチェックする
        Dim result As ConnectingResult = _detailEditor.CheckSelectedCapacity()
        ' The checks run in order and the first failure decides. With connected units, a capacity
        ' result other than Logically moves focus to the capacity cell and explains why. An
        ' unsupported connected indoor model moves focus to the unit type cell and shows message
        ' 613. A divided capacity that is too small asks message 609, where Yes still continues.
        Dim isNotIntermediate As Boolean = True
        'NonIndoorUnit以外の状態でかつuniqueInputが一件も無い場合
        If (outdoor.ConnectedIndoorNo.Count <> 0) AndAlso (result <> ConnectingResult.Logically) Then
            OutdoorUnitSheet.SetActivePosition(0, 3)
            Me.ShowCannotContinueConnectingMessage(result)
            isNotIntermediate = False
        ElseIf outdoor.IsConnectedSupportIndoorModel() = False Then
            Me.OutdoorUnitSheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 2)
            Me.MessageManager.Show(613, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            isNotIntermediate = False
        ElseIf _detailEditor.CheckSelectedDivideCapacity() = False Then
            ' 分割容量が小さいため、接続できない場合は分割容量を調整する。
            If Me.MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                isNotIntermediate = False
            End If
        End If
        Return isNotIntermediate
    End Function

    ''' <summary>
    ''' 連動する室内機選択モードを維持したまま連動を中止してよいか問い合わせます。
    ''' </summary>
    ''' <param name="afterMode">変更後の連動する室内機選択モード。</param>
    ''' <returns></returns>
    Private Function ContinuableChangingIndoorSelectionMode(ByVal afterMode As IndoorSelectionMode, ByVal indoorOneByOne As Boolean) As Boolean
        Dim msg As MessageID = Nothing
        ' Connecting one by one always uses the "disconnect on change" message, whatever the new
        ' mode.
        If (indoorOneByOne = True) Then
            msg = MessageID.DisconnectChangingAll
        Else
            Select Case afterMode
                Case IndoorSelectionMode.All, IndoorSelectionMode.Manual
                    msg = MessageID.DisconnectChangingAll
                Case IndoorSelectionMode.None
                    msg = MessageID.DisconnectAllIndoorUnit
            End Select
        End If
        ' Only a Yes answer lets the save continue.
        Return (Me.MessageManager.Show(msg, _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
    End Function

    ''' <summary>
    ''' 現在の選択では連続して接続できない理由を問い合わせダイアログを使ってユーザに提示します。
    ''' </summary>
    ''' <param name="result">選択結果。</param>
    Private Sub ShowCannotContinueConnectingMessage(ByVal result As ConnectingResult)
        Dim message As String = String.Empty
        ' Vertically gives message 605, plus message 614 with the configured margin when the
        ' margin check is on. Overheight gives 610 and Physically gives 615.
        If (result = ConnectingResult.Vertically) Then
            message = Me.MessageManager.GetMessage(605)
            If (Parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck = True) Then
                message = message + vbCrLf + Me.MessageManager.GetMessage(614, _
                                            Parameter.Settings.OptionSetting.Specify.ConnectingMargin)
            End If
        ElseIf (result = ConnectingResult.Overheight) Then
            message = Me.MessageManager.GetMessage(610)
        ElseIf (result = ConnectingResult.Physically) Then
            message = Me.MessageManager.GetMessage(615)
        End If
        MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' 入力情報を設定します。
    ''' </summary>
    ''' <returns>正常に設定された場合 True。どこかで入力漏れが発生した場合 False</returns>
    ''' <remarks></remarks>
    Private Function SetValues() As Boolean

        ' 情報を更新
        OutdoorUnitSheet.ManualInput()

        ' Register returns False for invalid input. That is the only case where SetValues returns
        ' False.
        Dim isValid As Boolean = _detailEditor.Register()

        ' After registering, the stored setting is checked again. The form then switches to edit
        ' mode, refreshes the unit's list row and column widths and any indoor lists, redraws the
        ' diagram, updates the buttons, and marks the owner unsaved and this form saved, in that
        ' order.
        If (isValid = True) Then
            ' チェックを追加
            Dim outdoor As OutdoorDetails = _
            New OutdoorDetails(_detailEditor.EditOutdoor, Parameter.Settings, Parameter.Equipment)

            ' 整合性を調整
            Calculater.IntegrityChecker.CheckOutdoorOfWiringSystem(outdoor, Parameter.Settings)

            _mode = EditMode.EditMode    '編集モードに設定

            _outdoorListEditor.SetRow(outdoor.No)
            Me._outdoorListEditor.Autofit()

            If (Not _connectedListEditor Is Nothing) Then
                _connectedListEditor.SetListConnected(outdoor.No)
            End If
            If (Not _selectableListEditor Is Nothing) Then
                _selectableListEditor.SetListSelectable()
            End If

            '系統図の描画
            Me.SetOutdoorDesign()

            ' コントロールが操作可能かどうかを設定
            Me.ChangeControlEnable(_mode)

            ' 親画面を更新します。
            Me.SetParentRefresh(False)

            Me.IsSaved = True

            ' 検証エラーがある場合の処理。
        Else

            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' もし親ウィンドウが本クラスと同じく BaseWindow の場合、以下のプロパティを設定します。
    ''' RefreshおよびIsRefresh
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetParentRefresh()
        ' Passes Nothing so the owner is refreshed without changing its saved state.
        Me.SetParentRefresh(Nothing)
    End Sub

    ''' <summary>
    ''' もし親ウィンドウが本クラスと同じく BaseWindow の場合、以下のプロパティを設定します。
    ''' Refresh、IsRefreshおよびIsSaved
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetParentRefresh(ByVal isSaved As Boolean?)
        ' Does nothing unless the owner is a BaseWindow. The owner's IsSaved is changed only when
        ' a value is passed.
        Dim parent As BaseWindow = TryCast(Me.Owner, BaseWindow)
        If (Not parent Is Nothing) Then
            parent.SetRefresh()
            parent.IsRefresh = True
            If (isSaved.HasValue = True) Then
                parent.IsSaved = isSaved.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' 保存済みでない場合に行う処理を担います。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Pretreatment() As Boolean
        ' 保存されていなければ
        If Me.IsSaved = True Then
            ' Already saved: the caller may go ahead without asking.
            Return True
        End If

        ' Yes saves and returns the result of SetValues, or False when ContinuableConnecting
        ' refuses. No returns True, so the caller goes ahead and its reload drops the edits.
        ' Cancel returns False. Exceptions from Check reach the caller's Catch blocks.
        Select Case Me.ShowUnitConfirmMessage(500, MessageBoxButtons.YesNoCancel)
            Case DialogResult.Yes
                'データの保存 ***********************************************************************************
                '入力データの前処理を行う
                Me.Check()

                'TypeAコネクトの処理
                If Me.ContinuableConnecting() = True Then

                    'コネクトに成功した場合
                    Return Me.SetValues()
                End If
                ' ********************************************************************************** 保存終わり
            Case DialogResult.No
                Return True
            Case DialogResult.Cancel
                Return False
        End Select
        Return False
    End Function

    ''' <summary>
    ''' 容量制限をすり抜ける可能性があるので再度容量を再計算します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReCalculateCapacity()
        ' Does nothing during bulk writes or when the automatic flag at (1,3) is off.
        If _initializing = True Then
            Return
        End If
        Try

            Dim isAuto As Boolean = Me.OutdoorUnitSheet.GetValue(Of Boolean)(1, 3)
            ' 容量自動でない場合 
            If (isAuto = False) Then
                Return
            End If

            Me.OutdoorUnitSheet.BeginUpdate()

            ' 画面の情報を一度取得します。
            Dim info As OutdoorSetting = _detailEditor.EditOutdoor.Clone
            ' Computes on a clone filled with the grid values and writes back only the resulting
            ' capacity number, to column 0, row 3.
            _detailEditor.GetValue(info)
            Dim outdoor As OutdoorDetails = New OutdoorDetails(info, Parameter.Settings, Parameter.Equipment)

            ' 選択中の容量を取得しなおします。
            Dim result As ConnectingResult = outdoor.UpdateSelectedCapacity()
            ' When the selection is not Logically valid, the capacity from
            ' GetCapacityAsFarAsRequestable is used. If that gives none, the stored setting's
            ' CapacityNo is kept.
            If result <> ConnectingResult.Logically Then
                ' 容量を最大または巡回した容量にします。
                outdoor.CapacityNo = outdoor.GetCapacityAsFarAsRequestable().GetOrElse(Function(c) c.No, _detailEditor.EditOutdoor.CapacityNo)
            End If

            Me.OutdoorUnitSheet.SetValue(0, 3, outdoor.CapacityNo)

            ' コントロールを設定する
            _detailEditor.ChangeCapacityControl(isAuto)

            ' 表示部も変更する
            _detailEditor.SetVisibleRow()

        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' 新規Outdoor機種を作成します。
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateOutdoor() As OutdoorSetting
        Dim info As OutdoorSetting = New OutdoorSetting
        ' Unit type and high-heating default come from InitializeHelper. The number is the next
        ' free one from the outdoor settings, and capacity starts automatic.
        info.UnitType = InitializeHelper.GetInitialUnitType(Parameter.Settings, Parameter.Equipment)
        info.No = Parameter.Settings.OutdoorSettings.GetNewUnitNo()
        info.CapacityAuto = True
        ' PrioritySet is True only when high efficiency is both the default and in use, and every
        ' bit of the unit type is in HighEfficiencyUnitType. For example, mask 6 with type 2 gives
        ' 2 And 6 = 2, which passes.
        info.PrioritySet = (_equipmentInfo.DefaultHighEfficiency = True AndAlso _
                            _equipmentInfo.UseHighEfficiency = True AndAlso _
                            (_equipmentInfo.HighEfficiencyUnitType And info.UnitType) = info.UnitType)
        info.MaxSelectionRate = 100
        info.UseHighHeatingMode = InitializeHelper.GetInitialHighHeating(Parameter.Settings, Parameter.Equipment)

        ' The FA intake temperatures start at the standard defaults for the current temperature
        ' conditions.
        Dim defaultFaIntake As DefaultsFAIntakeEntity = New TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(Parameter.Settings)).FAIntake
        info.CoolingWetForFAIntake = defaultFaIntake.CoolingWet.Standard
        info.HeatingDryForFAIntake = defaultFaIntake.HeatingDry.Standard

        Dim outdoor As OutdoorDetails = New OutdoorDetails(info, Parameter.Settings, Parameter.Equipment)
        ' Called for its effect on the new setting; the returned result is not used.
        outdoor.UpdateSelectedCapacity()

        Return info

    End Function

    ''' <summary>
    ''' 新規作成を取り消します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UndoCreation()
        ' Only a unit still being created is removed from the outdoor settings; in edit mode
        ' nothing changes.
        If _mode = EditMode.CreateEditMode Then
            ' 情報を登録しない
            Parameter.Settings.OutdoorSettings.Remove(_detailEditor.EditOutdoor)
        End If
    End Sub

    ''' <summary>
    ''' 設定が変更されて成功した際に行う処理を担います。
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        ' After a settings change, every sheet style is reapplied, equivalent pipe lengths are
        ' recomputed with the current factor, capacity is recalculated, the diagram is redrawn,
        ' and the link tag is refreshed.
        MyBase.SettingChangeSuccess()

        Try
            Me.OutdoorUnitSheet.BeginUpdate()

            _detailEditor.ChangeSheetStyle()
            If (Not _connectedListEditor Is Nothing) Then
                _connectedListEditor.ChangeSheetStyle()
            End If
            If (Not _selectableListEditor Is Nothing) Then
                _selectableListEditor.ChangeSheetStyle()
            End If
            If (Not _outdoorListEditor Is Nothing) Then
                _outdoorListEditor.ChangeSheetStyle()
            End If
            ' The max-selection value is saved before the combo is rebuilt and restored
            ' afterwards.
            Dim max As Integer = Me.OutdoorUnitSheet.GetValue(Of Integer)(0, 7)
            ' 配管長情報を更新します。
            Me.SetPipeLength()
            Me.ReCalculateCapacity()
            Me.SetOutdoorDesign()
            _detailEditor.SetMaxSelectionCombo()
            _detailEditor.SetMaxSelectionValue(max)
            Me.LinkToolStripStatusLabel.Tag = Parameter.Project.UrlLinkAddress

            ' 自身のプロパティに変更された情報を設定します。
            Me.SetParentRefresh()

            ' 取り敢えずシートの値のみ更新します。
            If (Me.IsSaved) Then
                ' A saved form is reloaded from the stored setting. IsSaved is set again so that
                ' rewriting the sheet still leaves the form marked saved.
                _detailEditor.SetValue()
                Me.IsSaved = True
            End If
        Finally
            Me.OutdoorUnitSheet.EndUpdate()
        End Try


    End Sub


#End Region


End Class
