''' <summary>
''' 室内機選定画面
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IndoorUnitDialog
    Inherits BaseWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose runs during form teardown, so any exception here is passed to ShowException
        ' instead of escaping to the caller that is closing the form.
        Try
            ' components stays Nothing when the designer registered no container-owned
            ' component, and disposing is False on the finalizer path, where other managed
            ' objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The base form is disposed only after the container's components, so the child
            ' controls it releases are never used by a component that is still alive.
            MyBase.Dispose(disposing)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are Friend WithEvents, so Handles clauses attach to whatever object is
    ''' stored in them; assigning a new control moves the handlers to it and drops them from the
    ''' old one.
    ''' </summary>
    Friend WithEvents IndoorSelectLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorDataLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorUnitGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    ''' <summary>
    ''' The numbers in these radio button names do not follow declaration order, so find a
    ''' button by its name rather than by its position in this list.
    ''' </summary>
    Friend WithEvents IndoorRadioButton13 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton12 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton11 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton10 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorUnitPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents IndoorRadioButton09 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton08 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton07 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton06 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton05 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton04 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton03 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton02 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton01 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents IndoorRadioButton14 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    ''' <summary>
    ''' IndoorDataSheet has a type from this product's own namespace, while the other controls
    ''' come from VALRIVIA.Framework or Windows Forms.
    ''' </summary>
    Friend WithEvents IndoorDataSheet As Midarel.St.UI.Forms.Control.SettingSheet

    Friend WithEvents SubmittalDocumentToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndoorRadioButton29 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton30 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton31 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton

#Region " Fields "

    ''' <summary>
    ''' _indoorListEditor and _selectedListEditor are both IndoorListEditor and are kept as
    ''' separate instances, so a change made through one does not reach the other's sheet.
    ''' </summary>
    Private _indoorListEditor As Sheets.IndoorListEditor

    ''' <summary>室内機入力情報シート用エディター、プロパティ</summary>
    Private _detailEditor As Sheets.IndoorDetailsEditor

    ''' <summary>室外機入力情報シート用エディター、プロパティ</summary>
    Private _outdoorListEditor As Sheets.OutdoorListEditor

    ''' <summary>選択室内機シート用エディター、プロパティ</summary>
    Private _selectedListEditor As Sheets.IndoorListEditor

    ' Simpleモードかどうか
    Private _simpleMode As Boolean

    ' モード（設計状態/製作状態）
    Private _mode As EditMode

    ' 選択中の室外機番号
    Private _currentOutdoorNo As Integer

    ' 処理中（変更検出OFF）
    Private _updating As Boolean

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Only builds the designer controls, so every editor field stays Nothing until one of the
    ''' other constructors assigns it, and the handlers that use those editors need one of them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>室内機一覧の選択行を編集します。</summary>
    Public Sub New(ByVal indoorListEditor As Sheets.IndoorListEditor)
        Me.New()
        ' The editor passed here is kept by reference. Copy, Up, Down and GetValue all act on this
        ' same list editor, so its selected row is the row this dialog edits.
        _indoorListEditor = indoorListEditor
    End Sub

    ''' <summary>室外機に接続する室内機を編集します。室外機一覧にも変更を反映します。</summary>
    Public Sub New(ByVal outdoorListEditor As Sheets.OutdoorListEditor, ByVal indoorListEditor As Sheets.IndoorListEditor)
        Me.New(indoorListEditor)
        ' Each constructor chains to the one with one parameter fewer, so InitializeComponent runs
        ' exactly once and the fields are filled in order: the indoor list first, then the outdoor
        ' list.
        _outdoorListEditor = outdoorListEditor
    End Sub

    ''' <summary>
    ''' Three-editor form: connectedListEditor becomes _indoorListEditor and selectableListEditor
    ''' becomes _selectedListEditor, so list operations such as Copy and Up act on the connected
    ''' list only.
    ''' </summary>
    Public Sub New(ByVal outdoorListEditor As Sheets.OutdoorListEditor, ByVal connectedListEditor As Sheets.IndoorListEditor, ByVal selectableListEditor As Sheets.IndoorListEditor)
        Me.New(outdoorListEditor, connectedListEditor)
        _selectedListEditor = selectableListEditor
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' 保存状態は保存メニューの使用可否で表します。
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property IsSaved() As Boolean
        Get
            ' The getter reads only the menu item, while the setter changes both the menu item and
            ' the toolbar button. Enabling the menu item by any other route therefore makes
            ' IsSaved False.
            Return Not FileSaveToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Setting IsSaved to False enables both save controls at once. Every edit handler in
            ' this class does this to mark the dialog as changed.
            FileSaveToolStripMenuItem.Enabled = Not value
            SaveToolStripButton.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' Create mode is entered only from CreateToolStripButton_Click. CopyIndoor and MoveSelectedRow
    ''' always reset _mode to Normal after switching to another unit.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Mode() As EditMode
        Get
            Return _mode
        End Get
        Set(ByVal value As EditMode)
            _mode = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property CurrentOutdoorNo() As Integer
        Get
            Return _currentOutdoorNo
        End Get
        Set(ByVal value As Integer)
            _currentOutdoorNo = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property SimpleMode() As Boolean
        Get
            Return _simpleMode
        End Get
        Set(ByVal value As Boolean)
            _simpleMode = value
        End Set
    End Property

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Pretreatment decides whether unsaved edits block the close. Any exception from it also
    ''' cancels the close, so a failed check leaves the dialog open with its edits intact.
    ''' </summary>
    Private Sub IndoorUnitDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' 未保存の変更は保存するか確認する
            If Not Pretreatment() Then e.Cancel = True
        Catch ex As Sheets.InadequateInputException
            ' VB takes the first matching Catch, so these narrower exception types must stay ahead
            ' of ApplicationException and Exception to get their own message boxes.
            ShowInputException(ex)
            e.Cancel = True
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
            e.Cancel = True
        Catch ex As ApplicationException
            ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' 機種のラジオボタンを選択したとき、選択した機種でシートの選択肢と入力制限を設定します。
    ''' </summary>
    Private Sub IndoorRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' This handler has no Handles clause and runs only for radio buttons attached to it. A
        ' sender that is not a RadioButton makes the DirectCast throw.
        Dim radio As RadioButton = DirectCast(sender, RadioButton)
        ' CheckedChanged fires both for the button losing the check and for the one gaining it.
        ' The colour is set before the early return so that the unchecked button is also
        ' repainted.
        radio.BackColor = If(radio.Checked, SystemColors.GradientActiveCaption, Control.DefaultBackColor)
        If Not radio.Checked Then Return

        Try
            IndoorDataSheet.BeginUpdate()
            ' The model type is the last two characters of the control name parsed as an integer.
            ' For example, IndoorRadioButton07 gives "07", which is 7, and IndoorRadioButton31
            ' gives 31. A name not ending in two digits throws FormatException, which
            ' ShowException displays.
            Dim modelType As ModelTypes = CType(Integer.Parse(radio.Name.Substring(radio.Name.Length - 2)), ModelTypes)
            ' CurrentModelType is assigned before SetComboEditor and ChangeSheetLimit. The combo
            ' editor also receives the capacity number of the unit being edited.
            _detailEditor.CurrentModelType = modelType
            SetComboEditor(modelType, _detailEditor.EditIndoor.CapacityNo)
            _detailEditor.ChangeSheetLimit(modelType)

            ' 読込み中は SetIndoorUnitData が値を設定する
            If _updating Then Return

            ' 機種を変えたときは能力を選び直す
            IndoorDataSheet.SetValue(0, Sheets.IndoorDetailsEditor.Rows.CapacityName, -1)
            ' Capacity is reset to -1 just above. When the auto-capacity row is checked, a
            ' suitable capacity is picked again for the new model type.
            If IndoorDataSheet.GetValue(Of Boolean)(0, Sheets.IndoorDetailsEditor.Rows.CapacityAuto) Then
                _detailEditor.ChangeToSuitableCapacity()
            End If
            IndoorDataSheet.SetValue(0, Sheets.IndoorDetailsEditor.Rows.ModelName, Parameter.Equipment.GetIndoorModel(modelType).Name)
            ' The default remote control is set only when IsSelectableRemoteControl allows it.
            ' Otherwise the remote control value is left unchanged.
            If IsSelectableRemoteControl() Then
                SetDefaultRemoteControlNo(modelType)
            End If
            _detailEditor.ChangeUsageLimit()
            _detailEditor.ChangeRequiredField()
            ChangeSubmittalDocumentEnabled()
            ' IsSaved is cleared last, so a model change that throws earlier leaves the saved
            ' state untouched.
            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' EndUpdate also runs on the Return taken while _updating is set, because Return
            ' inside Try still passes through Finally.
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Like the radio handler, this has no Handles clause. It reacts only to the check-box rows
    ''' listed in the Select Case below.
    ''' </summary>
    Private Sub IndoorDataSheet_CellCheckedChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Try
            If _updating Then Return
            ' The dialog is marked unsaved before the row test. A checked change in any row,
            ' including rows the Select Case ignores, enables Save.
            IsSaved = False
            IndoorDataSheet.BeginUpdate()

            ' The new check state is read at the cell that raised the event and passed on to the
            ' row-specific helper, except for the PMV position rows, whose helper receives only
            ' the event data.
            Dim checked As Boolean = IndoorDataSheet.GetValue(Of Boolean)(e.Position)
            Select Case e.Position.Row
                ' 能力自動選択
                Case Sheets.IndoorDetailsEditor.Rows.CapacityAuto
                    CapacityAutoChecked(e, checked)
                    ' PMV
                Case Sheets.IndoorDetailsEditor.Rows.PMVFlag
                    PmvFlagChecked(e, checked)
                    ' PMV位置
                Case Sheets.IndoorDetailsEditor.Rows.PMVPosUpper, Sheets.IndoorDetailsEditor.Rows.PMVPosInList, Sheets.IndoorDetailsEditor.Rows.PMVPosLower
                    PmvPositionChecked(e)
                    ' 加湿器
                Case Sheets.IndoorDetailsEditor.Rows.HumidifierFlag
                    HumidifierFlagChecked(e, checked)
            End Select
        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

#End Region

#Region " Menu / Toolbar "

    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu item only forwards to the toolbar button, so the save logic lives in
        ' SaveToolStripButton_Click alone. The other Operation and Tool menu handlers below follow
        ' the same pattern.
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            ' Close raises FormClosing, where Pretreatment may still cancel the exit.
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationCreateToolStripMenuItem.Click
        CreateToolStripButton.PerformClick()
    End Sub

    Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationCopyToolStripMenuItem.Click
        CopyToolStripButton.PerformClick()
    End Sub

    Private Sub OperationMultiCopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationMultiCopyToolStripMenuItem.Click
        MultiCopyToolStripButton.PerformClick()
    End Sub

    Private Sub OperationUpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationUpToolStripMenuItem.Click
        UpToolStripButton.PerformClick()
    End Sub

    Private Sub OperationDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationDownToolStripMenuItem.Click
        DownToolStripButton.PerformClick()
    End Sub

    Private Sub OperationOptionalSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationOptionalSettingToolStripMenuItem.Click
        OptionalSettingToolStripButton.PerformClick()
    End Sub

    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try
            ' ExceedPowerException gets its own horsepower message. Any other failure from the
            ' dialog goes to the general handler.
            ShowDesignConditionDialog()
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ' The dialog receives the option setting held in Parameter.Settings, and errors are
            ' routed the same way as for the design-condition menu.
            ShowSettingDialog(Parameter.Settings.OptionSetting)
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ToolSubmittalDocumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSubmittalDocumentToolStripMenuItem.Click
        SubmittalDocumentToolStripButton.PerformClick()
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        Try
            ' Check runs before SetValues, so an input or integrity exception raised by Check
            ' stops the save before any value is written back.
            IndoorDataSheet.BeginUpdate()
            ' 検討指定・エラー検出
            Check()
            ' 設定値反映
            SetValues()
        Catch ex As Sheets.InadequateInputException
            ShowInputException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

    Private Sub CreateToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateToolStripButton.Click
        Try
            ' If Pretreatment refuses, for example because unsaved edits are kept, the current
            ' unit stays on screen and no new unit is created.
            If Not Pretreatment() Then Return

            ' 新しい室内機の入力に切り替える。保存時に一覧へ追加される
            _mode = EditMode.Create
            ' EditIndoor is replaced before SetIndoorUnitData so that the sheet is filled from the
            ' new unit. ChangeControlEnabled then runs with _mode already set to Create.
            _detailEditor.EditIndoor = CreateIndoor()
            SetIndoorUnitData()
            ChangeControlEnabled()
            ChangeSubmittalDocumentEnabled()
        Catch ex As Sheets.InadequateInputException
            ShowInputException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripButton.Click
        ' A plain copy is a multi-copy with a count of 1. CopyIndoor catches and shows its own
        ' errors.
        If Pretreatment() Then CopyIndoor(1)
    End Sub

    Private Sub MultiCopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MultiCopyToolStripButton.Click
        Try
            If Not Pretreatment() Then Return
            Using dialog As New UnitCopyDialog
                ' The count typed in UnitCopyDialog is used as the number of copies. Closing the
                ' dialog any other way copies nothing.
                If dialog.ShowDialog(Me) = DialogResult.OK Then CopyIndoor(dialog.Value)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UpToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UpToolStripButton.Click
        ' The delegate is bound to the current _indoorListEditor, and MoveSelectedRow invokes it
        ' only after Pretreatment succeeds.
        MoveSelectedRow(AddressOf _indoorListEditor.Up)
    End Sub

    Private Sub DownToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DownToolStripButton.Click
        MoveSelectedRow(AddressOf _indoorListEditor.Down)
    End Sub

    ''' <summary>
    ''' オプション選択ダイアログで選んだオプションをシートに保持し、保存時に室内機へ反映します。
    ''' </summary>
    Private Sub OptionalSettingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionalSettingToolStripButton.Click
        Try
            ' A clone is edited so that cancelling the option dialog leaves EditIndoor unchanged.
            ' The model type and sheet values are copied into the clone, so the dialog sees edits
            ' that are not yet saved.
            Dim current As Midarel.Entity.IndoorSetting = DirectCast(_detailEditor.EditIndoor.Clone, Midarel.Entity.IndoorSetting)
            current.ModelType = _detailEditor.CurrentModelType
            _detailEditor.GetValue(current, False)

            Using dialog As New OptionalSelectDialog
                dialog.Parameter = Parameter
                dialog.CurrentHistory = CurrentHistory
                dialog.EditIndoor = current
                ' Return inside Using still disposes the dialog. On Cancel, the Optionals row Tag
                ' and the saved state are left as they were.
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            End Using

            ' The chosen accessories are cloned into the row Tag rather than into EditIndoor, so
            ' they take effect only through the save path.
            IndoorDataSheet.Rows(Sheets.IndoorDetailsEditor.Rows.Optionals).Tag = current.Accessories.Clone()
            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub SubmittalDocumentToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmittalDocumentToolStripButton.Click
        Try
            ' The capacity number comes from the sheet, not from EditIndoor. After a model change
            ' it is -1 until a capacity is chosen, and an unknown number makes GetIndoorCapacity
            ' return Nothing, so nothing opens.
            Dim capacityNo As Integer = IndoorDataSheet.GetValue(Of Integer)(0, Sheets.IndoorDetailsEditor.Rows.CapacityName)
            Dim product As Midarel.Entity.IndoorCapacity = Parameter.Equipment.GetIndoorCapacity(_detailEditor.CurrentModelType, capacityNo)
            If product Is Nothing Then Return
            For Each file In Submittal.SubmittalFileRecognizer.Recognize(product, True)
                ' Each recognised file is opened with Process.Start, which uses the program
                ' associated with the file type. The first failure stops the loop and is shown.
                Process.Start(file.FilePath)
            Next
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 編集中の室内機を一覧で複製し、複製した室内機の編集に切り替えます。
    ''' </summary>
    Private Sub CopyIndoor(ByVal count As Integer)
        Try
            ' After Copy, GetValue reads the list's current row. The sheet then shows that row,
            ' which the summary describes as the copy.
            _indoorListEditor.Copy(count)
            _mode = EditMode.Normal
            _detailEditor.EditIndoor = _indoorListEditor.GetValue()
            SetIndoorUnitData()
            ChangeControlEnabled()
            ' Unlike MoveSelectedRow, this passes False to SetParentRefresh and does not call
            ' ChangeSubmittalDocumentEnabled.
            SetParentRefresh(False)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 一覧の選択行を移動し、移動先の室内機の編集に切り替えます。
    ''' </summary>
    Private Sub MoveSelectedRow(ByVal moveAction As MethodInvoker)
        Try
            ' Pretreatment runs before the move, so unsaved edits are handled while the old row is
            ' still selected and the move never discards them silently.
            If Not Pretreatment() Then Return
            moveAction.Invoke()
            _mode = EditMode.Normal
            ' The moved-to row is reloaded from the list into the detail editor, and the sheet and
            ' controls are refreshed in the same order as for Create and Copy.
            _detailEditor.EditIndoor = _indoorListEditor.GetValue()
            SetIndoorUnitData()
            ChangeControlEnabled()
            ChangeSubmittalDocumentEnabled()
            SetParentRefresh()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

#End Region

End Class
