''' <summary>
''' Shows, validates and saves a project's property details (dates, building type, names, address,
''' comments, category colour), and shows system and device information sheets. Initialize fills the
''' form from the current history entry and the shared settings, then rebuilds capacity, pipe and
''' sheet data. Saving always runs Check and then SetValues, from the Save button or from the close
''' prompt. SetValues writes the values into Parameter.Settings.SystemSetting and CurrentHistory and
''' calls SaveProject. Unsaved state lives only in the Enabled flag of the two Save controls. On
''' close, the owner window is told whether a save happened and is then shown.
''' </summary>
Public Class ProjectDialog
    Inherits BaseWindow

#Region "Private Variables"
    ''' <summary>
    ''' Read only at the end of Initialize, where EditMode.Design makes the dialog open in the
    ''' unsaved state.
    ''' </summary>
    Private _mode As EditMode
    ''' <summary>
    ''' Only displayed in NoTextBox by Initialize; SetValues never reads it back.
    ''' </summary>
    Private _no As Integer
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Browsable(False) keeps the property out of the designer's property grid.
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

    ''' <summary>
    ''' 画面のNoを設定または取得します。
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property No() As Integer
        Get
            Return _no
        End Get
        Set(ByVal value As Integer)
            _no = value
        End Set
    End Property

    ''' <summary>
    ''' 保存済みかどうかを設定または取得します。
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' There is no backing field: the save state is the negated Enabled flag of the Save
            ' menu item. The setter changes the menu item and the toolbar button together so they
            ' stay in step.
            Return Not FileSaveToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            FileSaveToolStripMenuItem.Enabled = Not value
            SaveToolStripButton.Enabled = Not value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' インスタンスを初期化します
    ''' </summary>
    Public Sub New()
        ' InitializeComponent must run before AddEventHandler, because the handlers attach to
        ' controls that it creates.
        MyBase.New()
        'この呼び出しは、 Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponentの呼び出しの後で、初期化処理を追加します。
        'You can add any initialization after the InitializeComponent() call.
        AddEventHandler()
    End Sub

#Region "Event Handler"

    ''' <summary>
    ''' フォームクローズ直前に発生するイベントハンドラです。
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub ProjectDialog_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs for every close, including the Close call from the Save button. By then SetValues
        ' has set IsSaved, so no prompt appears.
        Try
            ' When the application itself is exiting, the dialog closes without asking to save.
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                Return
            End If

            'プロジェクトが保存されていない。
            If Not IsSaved Then
                '保存の確認をする。
                Dim result As DialogResult = _
                    ShowProjectConfirmMessage(3, MessageBoxButtons.YesNoCancel)

                ' Cancel keeps the form open. Yes validates and saves. No falls through, so the
                ' form closes without saving and DialogResult keeps whatever value it had.
                If result = DialogResult.Cancel Then
                    'キャンセル。閉じる処理を中断します。
                    e.Cancel = True
                    Return
                ElseIf result = DialogResult.Yes Then
                    '保存する。
                    '検証する。
                    Check()
                    '保存する。
                    SetValues()
                    ' OK is what FormClosed reads to tell the owner that a save took place.
                    DialogResult = DialogResult.OK
                End If
            End If
        Catch ex As ApplicationException
            '検証エラー。
            ShowApplicationException(ex)
            ' Check has already focused the bad field. Cancelling the close leaves the user on it
            ' to correct it.
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            ' Any other failure during validation or saving also keeps the dialog open, so unsaved
            ' input is not lost.
            e.Cancel = True
        End Try

    End Sub

    Private Sub ProjectDialog_FormClosed(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' If the owner is missing or is not a BaseWindow, nothing is reported and nothing is
            ' shown.
            Dim ownerWindow As BaseWindow = TryCast(Me.Owner, BaseWindow)
            If ownerWindow Is Nothing Then
                Return
            End If
            'プロジェクトの保存があったかどうかを親画面に伝える。
            ownerWindow.IsRefresh = (Me.DialogResult = Windows.Forms.DialogResult.OK)
            If ownerWindow.IsRefresh Then
                ' CurrentHistory is set here even for a new project, because SetValues creates the
                ' entry before saving.
                ownerWindow.SetRefreshBack(Me.CurrentHistory.Guid)
            End If
            ' The owner is shown whatever the outcome, refresh or not.
            ownerWindow.Show()
        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub

    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu item reuses the toolbar button's handler, so both go through the same validate
        ' and save path.
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            ' Close raises FormClosing, which may ask to save or cancel the close.
            Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ' Check throws before anything is written, so a validation error leaves the settings
            ' and the history untouched.
            Check()
            SetValues()
            DialogResult = DialogResult.OK
            Close()
        Catch ae As ApplicationException
            ShowApplicationException(ae)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 作成日チェックボックスが変更された時に発生するイベント
    ''' </summary>
    Private Sub CreateCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateCheckBox.CheckedChanged
        Try
            ' A date picker can only be edited while its checkbox is ticked. Initialize starts
            ' both unticked.
            CreateDateTimePicker.Enabled = CreateCheckBox.Checked
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 編集日チェックボックスが変更された時に発生するイベント
    ''' </summary>
    Private Sub EditCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCheckBox.CheckedChanged
        Try
            EditDateTimePicker.Enabled = EditCheckBox.Checked
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub NewConstructionRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewConstructionRadioButton.CheckedChanged
        Try
            ' New construction has no sub-type, so both sub-options are cleared and locked.
            ' SetValues then saves NewConstruction.
            If NewConstructionRadioButton.Checked Then
                ReplacementRadioButton.Enabled = False
                ExpansionRadioButton.Enabled = False
                ReplacementRadioButton.Checked = False
                ExpansionRadioButton.Checked = False
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub EstablishedRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstablishedRadioButton.CheckedChanged
        Try
            If EstablishedRadioButton.Checked Then
                ReplacementRadioButton.Enabled = True
                ExpansionRadioButton.Enabled = True
                ' Choosing the established option enables the sub-options and defaults to
                ' Replacement. Initialize relies on this when restoring Expansion.
                ReplacementRadioButton.Checked = True
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 物件名称に使用不可な文字が入力できないようにします。
    ''' </summary>
    Private Sub PropertyNameTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PropertyNameTextBox.KeyPress
        Try
            ' Setting Handled to True drops the typed character, so characters that are invalid in
            ' file names cannot be typed.
            e.Handled = Util.PathUtils.IsInvalidFileNameChars(e.KeyChar)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CategoriesColorPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CategoriesColorPictureBox.Click
        ' The popup uses the picture box's screen bounds as the area to avoid, and opens directly
        ' below it.
        Dim screenLocation As Point = CategoriesColorPictureBox.PointToScreen(Point.Empty)
        Dim exclusionBounds As Rectangle = New Rectangle(screenLocation, CategoriesColorPictureBox.Size)

        Dim pi As New Infragistics.Win.PopupInfo()
        pi.ExclusionRect = exclusionBounds
        pi.Position = Infragistics.Win.DropDownPosition.BelowExclusionRect
        pi.PreferredLocation = screenLocation

        ColorPopupControlContainer.Show(pi)
    End Sub

    Private Sub CategoriesColorSelector_ColorSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraImageEditor.ColorSelectedEventArgs) Handles CategoriesColorSelector.ColorSelected
        ' The preview box shows the chosen colour.
        ColorPopupControlContainer.Close()

        CategoriesColorPictureBox.BackColor = e.Color

        ' Changes made while the form is being filled do not mark it unsaved.
        If Not Initializing Then
            IsSaved = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' デフォルトの設定を表示するメソッドです。
    ''' </summary>
    Protected Overrides Sub Initialize()
        ' Order: labels, date controls, field values from settings, combo lists, palette and
        ' colour, date formats. It then updates capacity, sets pipe info for each outdoor setting,
        ' and fills both sheets. IsSaved is set last.
        MyBase.Initialize()

        ChangeRequiredField()

        CreateDateTimePicker.Enabled = False
        CreateCheckBox.Checked = False
        EditDateTimePicker.Enabled = False
        EditCheckBox.Checked = False

        ' A new project has no current history, so a fresh entity supplies the default dates and
        ' colour.
        Dim history As Entity.HistoryEntity = If(CurrentHistory, New Entity.HistoryEntity())

        NoTextBox.Text = _no.ToString()
        CreateDateTimePicker.Value = history.CreateDate
        EditDateTimePicker.Value = history.EditDate
        ' A Building value outside these three cases leaves every radio button unchecked.
        Select Case Parameter.Settings.SystemSetting.Building
            Case BuildingTypes.NewConstruction
                NewConstructionRadioButton.Checked = True
            Case BuildingTypes.Replacement
                EstablishedRadioButton.Checked = True
                ReplacementRadioButton.Checked = True
            Case BuildingTypes.Expansion
                ' Expansion must be set after Established, whose handler checks Replacement.
                EstablishedRadioButton.Checked = True
                ExpansionRadioButton.Checked = True
        End Select
        PropertyNoTextBox.Text = Parameter.Settings.SystemSetting.PropertyNo
        PropertyNameTextBox.Text = Parameter.Settings.SystemSetting.PropertyName
        CustomerNameComboBox.Text = Parameter.Settings.SystemSetting.CustomerName
        ContactNameComboBox.Text = Parameter.Settings.SystemSetting.ContactName
        AddressTextBox.Text = Parameter.Settings.SystemSetting.Address
        InstallerNameComboBox.Text = Parameter.Settings.SystemSetting.InstallerName
        InstallDateTimePicker.Value = Parameter.Settings.SystemSetting.InstallDate
        CommissioningDateTimePicker.Value = Parameter.Settings.SystemSetting.CommissioningDate
        PersonInChargeComboBox.Text = Parameter.Settings.SystemSetting.PersonInCharge
        CommentsTextBox.Text = Parameter.Settings.SystemSetting.Comments

        ' The combo Text values are set above. Adding list items afterwards does not replace them.
        InitializeComboBox()
        InitializeColorSelector()

        ' The selector starts at the history's colour. SetValues saves the selector's colour, not
        ' the preview box's.
        CategoriesColorSelector.SelectedForeColor = history.CategoriesColor

        ' Display formats for the date pickers come from the message table, as the messages in
        ' Check do.
        CreateDateTimePicker.CustomFormat = MessageManager.GetMessage(206)
        EditDateTimePicker.CustomFormat = MessageManager.GetMessage(206)
        InstallDateTimePicker.CustomFormat = MessageManager.GetMessage(205)
        CommissioningDateTimePicker.CustomFormat = MessageManager.GetMessage(205)

        'システム情報の利用率を更新します。
        Call New Midarel.St.Controller.CapacityUpdater(Parameter.Settings, Parameter.Equipment).Update()

        '配管径の設定
        Parameter.Settings.OutdoorSettings.ForEach(AddressOf SetPipeInfo)
        'システム情報を作成する。

        Call New Sheets.SystemViewer(Me.SystemInformationSheet, Parameter.Settings, Parameter.Equipment).SetValue()
        '機器情報を作成する。
        Call New Sheets.DeviceViewer(Me.DeviceInformationSheet, Parameter.Settings, Parameter.Equipment).SetValue()

        ' Set only after every field is filled, so this decides the initial save state
        ' whatever the change events raised while filling did. A copy (Design) opens unsaved, so
        ' Save is enabled and closing asks to save.
        IsSaved = (Mode <> EditMode.Design)

    End Sub

    ''' <summary>
    ''' Fills the four name combos with distinct non-empty values from every history entry in the
    ''' project.
    ''' </summary>
    Private Sub InitializeComboBox()

        ''重複削除して項目追加
        Dim isAdd = Function(name As String, combo As ComboBox) As Boolean
                        '空の場合は追加不可
                        If String.IsNullOrEmpty(name) Then
                            Return False
                        End If

                        '既にデータが含まれているのか？
                        Dim index As Integer = combo.Items.IndexOf(name)
                        '含まれていない場合、追加可能
                        Return index < 0

                    End Function

        ' Example: customer names "A", "A" and "" across three histories add only one item, "A".
        ' IndexOf compares exact strings, so "a" would be added as well.
        For Each history As Entity.HistoryEntity In Parameter.Project.HistoryCollection
            If isAdd(history.CustomerName, CustomerNameComboBox) Then
                CustomerNameComboBox.Items.Add(history.CustomerName)
            End If
            If isAdd(history.ContactName, ContactNameComboBox) Then
                ContactNameComboBox.Items.Add(history.ContactName)
            End If
            If isAdd(history.InstallerName, InstallerNameComboBox) Then
                InstallerNameComboBox.Items.Add(history.InstallerName)
            End If
            If isAdd(history.PersonInCharge, PersonInChargeComboBox) Then
                PersonInChargeComboBox.Items.Add(history.PersonInCharge)
            End If
        Next
    End Sub

    Private Sub InitializeColorSelector()

        ' The palette is built fresh each time and replaces the selector's palette as a whole.
        Dim customColors As Infragistics.Win.UltraImageEditor.CustomColorCollection = New Infragistics.Win.UltraImageEditor.CustomColorCollection()

        customColors.Add(Color.White)
        customColors.Add(Color.FromArgb(217, 136, 137))
        customColors.Add(Color.FromArgb(241, 157, 90))
        customColors.Add(Color.FromArgb(235, 202, 103))
        customColors.Add(Color.FromArgb(248, 242, 100))
        customColors.Add(Color.FromArgb(124, 206, 110))
        customColors.Add(Color.FromArgb(117, 202, 177))
        customColors.Add(Color.FromArgb(171, 187, 141))
        customColors.Add(Color.FromArgb(116, 153, 225))
        customColors.Add(Color.FromArgb(147, 123, 209))
        customColors.Add(Color.FromArgb(205, 141, 170))
        customColors.Add(Color.FromArgb(193, 191, 195))
        customColors.Add(Color.FromArgb(162, 162, 162))
        customColors.Add(Color.FromArgb(83, 97, 125))
        customColors.Add(Color.FromArgb(85, 85, 85))
        customColors.Add(Color.FromArgb(160, 11, 21))
        customColors.Add(Color.FromArgb(204, 82, 0))
        customColors.Add(Color.FromArgb(174, 128, 24))
        customColors.Add(Color.FromArgb(159, 155, 0))
        customColors.Add(Color.FromArgb(33, 107, 24))
        customColors.Add(Color.FromArgb(35, 122, 94))
        customColors.Add(Color.FromArgb(95, 116, 43))
        customColors.Add(Color.FromArgb(24, 67, 135))
        customColors.Add(Color.FromArgb(74, 46, 139))
        customColors.Add(Color.FromArgb(123, 51, 87))

        CategoriesColorSelector.ColorPalette = customColors

    End Sub

    ''' <summary>
    ''' 必須項目の表示に必須項目の接尾辞を付加します。
    ''' </summary>
    Private Sub ChangeRequiredField()
        ' The suffix goes on the two labels whose fields Check requires.
        Dim helper As Midarel.St.Sheets.SheetHeaderHelper = New Midarel.St.Sheets.SheetHeaderHelper()

        PropertyNameLabel.Text = helper.AddRequiredFieldsSuffix(PropertyNameLabel.Text)
        CustomerNameLabel.Text = helper.AddRequiredFieldsSuffix(CustomerNameLabel.Text)
    End Sub


    ''' <summary>
    ''' 室内機との配管径をチェックします
    ''' </summary>
    Private Sub SetPipeInfo(ByVal outdoor As Midarel.Entity.OutdoorSetting)
        '配管径の設定
        Dim manager As New Midarel.St.Graphics.DesignManager(Parameter.Settings, Parameter.Equipment)
        '配管径の設定
        manager.Create(outdoor.No)
        ' Create must run for this outdoor number before GetDrawObject can return its lineage. A
        ' new DesignManager is built for each outdoor setting.
        Dim lineage As Midarel.St.Graphics.DrawLineageEntity = manager.GetDrawObject(outdoor.No)
        Dim pipeController As New Midarel.St.Controller.PipeController(Parameter.Settings, Parameter.Equipment)
        ' Whether the piping rule check is applied depends on the project's option setting.
        pipeController.CheckInfo(lineage, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
    End Sub

    ''' <summary>
    ''' 各種項目が正しく入力されているかチェックします。
    ''' </summary>
    ''' <exception cref="ApplicationException">エラーが存在した場合</exception>
    Private Sub Check()
        'チェック情報
        If String.IsNullOrEmpty(PropertyNameTextBox.Text) Then
            ' Focus is set before throwing, so the caller's message box leaves the cursor on the
            ' field in error.
            PropertyNameTextBox.Focus()
            Throw New ApplicationException(MessageManager.GetMessage(200))
        End If

        ' Checks run in order, so only the first failing rule is reported.
        If String.IsNullOrEmpty(CustomerNameComboBox.Text) Then
            CustomerNameComboBox.Focus()
            Throw New ApplicationException(MessageManager.GetMessage(204))
        End If

        '同一プロジェクトに同一物件名があるか？
        For Each history As Entity.HistoryEntity In Parameter.Project.HistoryCollection
            '現在の履歴と同じでない場合、物件名称が一致していればエラー
            If history IsNot CurrentHistory AndAlso history.PropertyName.Equals(PropertyNameTextBox.Text.Trim()) Then
                ' The current entry is skipped by reference. The typed name is trimmed before
                ' comparing, so " Tower " clashes with another entry named "Tower".
                Throw New ApplicationException(MessageManager.GetMessage(203))
            End If
        Next
    End Sub

    Private Sub SetValues()
        ' A new project gets its history entry here, on its first save.
        If CurrentHistory Is Nothing Then
            CurrentHistory = New Entity.HistoryEntity()
        End If
        CurrentHistory.CreateDate = CreateDateTimePicker.Value
        CurrentHistory.EditDate = EditDateTimePicker.Value
        ' If neither NewConstruction nor Replacement is checked, Expansion is saved, including
        ' when no option is selected.
        If NewConstructionRadioButton.Checked Then
            Parameter.Settings.SystemSetting.Building = BuildingTypes.NewConstruction
        ElseIf ReplacementRadioButton.Checked Then
            Parameter.Settings.SystemSetting.Building = BuildingTypes.Replacement
        Else
            Parameter.Settings.SystemSetting.Building = BuildingTypes.Expansion
        End If
        ' The property number, address and comments are stored as typed. The name fields are
        ' trimmed.
        Parameter.Settings.SystemSetting.PropertyNo = PropertyNoTextBox.Text
        Parameter.Settings.SystemSetting.PropertyName = PropertyNameTextBox.Text.Trim()
        Parameter.Settings.SystemSetting.CustomerName = CustomerNameComboBox.Text.Trim()
        Parameter.Settings.SystemSetting.ContactName = ContactNameComboBox.Text.Trim()
        Parameter.Settings.SystemSetting.Address = AddressTextBox.Text
        Parameter.Settings.SystemSetting.InstallerName = InstallerNameComboBox.Text.Trim()
        Parameter.Settings.SystemSetting.InstallDate = InstallDateTimePicker.Value
        Parameter.Settings.SystemSetting.CommissioningDate = CommissioningDateTimePicker.Value
        Parameter.Settings.SystemSetting.PersonInCharge = PersonInChargeComboBox.Text.Trim()
        Parameter.Settings.SystemSetting.Comments = CommentsTextBox.Text

        ' The history copies the trimmed settings values, so both stay identical.
        CurrentHistory.PropertyName = Parameter.Settings.SystemSetting.PropertyName
        CurrentHistory.ContactName = Parameter.Settings.SystemSetting.ContactName
        CurrentHistory.CustomerName = Parameter.Settings.SystemSetting.CustomerName
        CurrentHistory.InstallerName = Parameter.Settings.SystemSetting.InstallerName
        CurrentHistory.PersonInCharge = Parameter.Settings.SystemSetting.PersonInCharge

        ' ColorTranslator.ToHtml gives known colours by name (for example "White") and other
        ' colours as "#RRGGBB".
        CurrentHistory.CategoriesColorName = ColorTranslator.ToHtml(CategoriesColorSelector.SelectedForeColor)

        ' An exception from SaveProject skips the next line, so the dialog stays unsaved.
        SaveProject(CurrentHistory, Parameter.Settings)

        ' Marks the form saved, disabling both Save controls, so the following Close does not ask
        ' again.
        IsSaved = True
    End Sub

    Private Sub AddEventHandler()
        ' Every editable field shares Control_Changed. The colour selector is not listed because
        ' its own handler clears IsSaved.
        AddHandler NoTextBox.TextChanged, AddressOf Control_Changed
        AddHandler CreateDateTimePicker.ValueChanged, AddressOf Control_Changed
        AddHandler EditDateTimePicker.ValueChanged, AddressOf Control_Changed
        AddHandler NewConstructionRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler EstablishedRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler ReplacementRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler ExpansionRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler PropertyNoTextBox.TextChanged, AddressOf Control_Changed
        AddHandler PropertyNameTextBox.TextChanged, AddressOf Control_Changed
        AddHandler CustomerNameComboBox.TextChanged, AddressOf Control_Changed
        AddHandler ContactNameComboBox.TextChanged, AddressOf Control_Changed
        AddHandler AddressTextBox.TextChanged, AddressOf Control_Changed
        AddHandler InstallerNameComboBox.TextChanged, AddressOf Control_Changed
        AddHandler InstallDateTimePicker.ValueChanged, AddressOf Control_Changed
        AddHandler CommissioningDateTimePicker.ValueChanged, AddressOf Control_Changed
        AddHandler PersonInChargeComboBox.TextChanged, AddressOf Control_Changed
        AddHandler CommentsTextBox.TextChanged, AddressOf Control_Changed
    End Sub

End Class
