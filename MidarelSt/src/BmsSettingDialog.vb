Imports System.ComponentModel
Imports Midarel.Entity
Imports VALRIVIA.Framework.Globalization.Localizer

''' <summary>
''' 集中コントローラ・BMSシステム設定画面です。
''' 集中コントローラの台数と各コントローラの接続先、BMS・オープンネットワークの方式を設定します。
''' </summary>
Public Class BmsSettingDialog
    Inherits WizardWindow

    ''' <summary>コントローラ台数の上限</summary>
    Private Const ControllerMax As Integer = 10

    ''' <summary>BMSシステムのコントローラ番号</summary>
    Private Const BmsControllerNo As Integer = 1

    ''' <summary>
    ''' Backing field of SimpleMode. Initialize reads it to hide the back and next controls, and
    ''' FormClosing, FormClosed and the save button read it to skip the wizard's save and hand-back
    ''' steps.
    ''' </summary>
    Private _simpleMode As Boolean

    ''' <summary>コンボボックスを作り直している間は変更を扱わない</summary>
    Private _updating As Boolean

#Region "プロパティ"
    ''' <summary>
    ''' There is no field of its own: the page counts as saved whenever the save button is disabled,
    ''' so enabling that button is what marks it unsaved.
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            Return Not SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Comparing first means the button, the menu item and the PropertyChanged notification
            ' change only on a real transition; setting the same value again does nothing.
            If IsSaved <> value Then
                SaveToolStripButton.Enabled = Not value
                FileSaveToolStripMenuItem.Enabled = Not value
                OnPropertyChanged(Function() IsSaved)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 簡易モード（配管図による選定から開いたとき）では戻る・次へを表示しません。
    ''' </summary>
    <Browsable(False)> _
    Public Property SimpleMode() As Boolean
        Get
            Return _simpleMode
        End Get
        Set(ByVal value As Boolean)
            _simpleMode = value
        End Set
    End Property
#End Region

#Region "コンストラクタ"
    Public Sub New()
        InitializeComponent()
        AddEventHandler()
    End Sub
#End Region

#Region "フォームイベント"
    ''' <summary>
    ''' In simple mode this dialog asks about unsaved edits itself: Yes writes the controls into the
    ''' settings and reports a change to the caller, No reports none, and Cancel keeps the window
    ''' open. Otherwise ClosingCommand runs the close with SetValues as its register action.
    ''' </summary>
    Private Sub BmsSettingDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If SimpleMode Then
                If IsSaved Then Return
                Select Case ShowProjectConfirmMessage(3, MessageBoxButtons.YesNoCancel)
                    Case DialogResult.Yes
                        SetValues()
                        IsChanged = True
                    Case DialogResult.No
                        IsChanged = False
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
                Return
            End If

            Dim command As New ClosingCommand(Me, MessageManager)
            command.RegisterAction = New MethodInvoker(AddressOf SetValues)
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
    ''' Hands the page's refresh, saved and changed flags back to the owning window and shows it
    ''' again. This is skipped when the application is exiting, in simple mode, or when the owner is
    ''' not a BaseWindow.
    ''' </summary>
    Private Sub BmsSettingDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If e.CloseReason = CloseReason.ApplicationExitCall OrElse SimpleMode Then Return
            If Not TypeOf Owner Is BaseWindow Then Return

            Dim ownerWindow As BaseWindow = DirectCast(Owner, BaseWindow)
            ownerWindow.IsRefresh = IsRefresh
            ownerWindow.IsSaved = IsSaved
            ownerWindow.IsChanged = IsChanged
            ' Only a pending refresh passes the current history's Guid, the point the owner
            ' refreshes back to.
            If IsRefresh Then ownerWindow.SetRefreshBack(CurrentHistory.Guid)
            ownerWindow.Show()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BmsSettingDialog_RefreshBack(ByVal sender As Object, ByVal e As EventArgs) Handles Me.RefreshBack
        Try
            ' Reloading the page's values, as on loading, changes nothing to save.
            Initializing = True
            Initialize()
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' Cleared in Finally so that a failed reload does not leave the flag set for later
            ' edits.
            Initializing = False
        End Try
    End Sub
#End Region

#Region "メニュー"
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' Runs the toolbar button's handler, so the menu and the button share one save path.
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            ' Asks the owner to refresh and return to the top; Close still raises FormClosing, so
            ' unsaved edits get the same prompt.
            IsRefresh = True
            IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationBackToolStripMenuItem.Click
        ' PerformButtonClick fires the split button's main part, which goes back to whichever
        ' drop-down item is checked.
        BackToolStripSplitButton.PerformButtonClick()
    End Sub

    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationNextToolStripMenuItem.Click
        NextToolStripButton.PerformClick()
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

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub
#End Region

#Region "ツールバー"
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        Try
            ' 簡易モードでは呼出し元の画面が保存するため、設定値の反映のみ行う
            If SimpleMode Then
                ' SetValues copies the controls into Parameter, and IsChanged then tells the
                ' caller there is something for it to save.
                SetValues()
                IsSaved = True
                IsChanged = True
                Return
            End If

            ' Outside simple mode SaveCommand performs the save, with SetValues registered as the
            ' step that writes the controls into the settings.
            Dim command As New SaveCommand(Me, MessageManager)
            command.RegisterAction = New MethodInvoker(AddressOf SetValues)
            command.Execute()
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the controls into the settings, then leaves for the page chosen in the back
    ''' drop-down; unlike the exit menu, IsReturnTop is cleared here.
    ''' </summary>
    Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles BackToolStripSplitButton.ButtonClick
        Try
            SetValues()
            IsReturnTop = False

            Dim role As WizardWindowRole = WizardWindowRole.None
            ' Select Case True takes the first checked item in this order. With none checked the
            ' role stays None, though Initialize and the drop-down handler keep one item checked.
            Select Case True
                Case BackIndoorListToolStripMenuItem.Checked
                    role = WizardWindowRole.IndoorList
                Case BackUnitConnectionToolStripMenuItem.Checked
                    role = WizardWindowRole.UnitConnection
                Case BackUnitConnectionDrawToolStripMenuItem.Checked
                    role = WizardWindowRole.UnitConnectionDraw
            End Select
            WizardNavigator.SetBackWindow(role, Me)
            Me.Close()
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the settings, then shows the print-and-check page owned by this one. It uses Hide
    ''' rather than Close, so FormClosing and FormClosed do not run on the way forward.
    ''' </summary>
    Private Sub NextToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextToolStripButton.Click
        Try
            SetValues()

            Cursor.Current = Cursors.WaitCursor
            Dim nextWindow As WizardWindow = WizardNavigator.GetNextWindow(WizardWindowRole.PrintAndCheck, Me)
            Hide()
            nextWindow.Show(Me)
            Cursor.Current = Cursors.Default
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 戻る先のドロップダウンは単一選択とします。
    ''' </summary>
    Private Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            ' The Is operator compares references, so only the clicked item stays checked, and
            ' clicking an already checked item leaves it checked.
            For Each it As ToolStripMenuItem In BackToolStripSplitButton.DropDownItems.OfType(Of ToolStripMenuItem)()
                it.Checked = it Is item
            Next
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "コントロールイベント"
    ''' <summary>
    ''' AddEventHandler also hooks ValueChanged to Control_Changed, so changing a counter runs both
    ''' handlers.
    ''' </summary>
    Private Sub CompliantNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CompliantNumericUpDown.ValueChanged
        ChangeControllerCount(ControllerType.Compliant, CompliantNumericUpDown, CompliantSettingButton)
    End Sub

    Private Sub CentralNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CentralNumericUpDown.ValueChanged
        ChangeControllerCount(ControllerType.Central, CentralNumericUpDown, CentralSettingButton)
    End Sub

    Private Sub OnOffNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OnOffNumericUpDown.ValueChanged
        ChangeControllerCount(ControllerType.OnOff, OnOffNumericUpDown, OnOffSettingButton)
    End Sub

    Private Sub CompliantSettingButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompliantSettingButton.Click
        ' The dialog edits as many controllers as the counter shows, and BMS system editing is off
        ' for these three kinds.
        ShowControllerSetting(CompliantLabel.Text, ControllerType.Compliant, CInt(CompliantNumericUpDown.Value), False)
    End Sub

    Private Sub CentralSettingButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CentralSettingButton.Click
        ShowControllerSetting(CentralLabel.Text, ControllerType.Central, CInt(CentralNumericUpDown.Value), False)
    End Sub

    Private Sub OnOffSettingButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OnOffSettingButton.Click
        ShowControllerSetting(OnOffLabel.Text, ControllerType.OnOff, CInt(OnOffNumericUpDown.Value), False)
    End Sub

    Private Sub BmsSettingButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BmsSettingButton.Click
        ' BMSシステムのコントローラを選択中のBMS方式で用意してから接続先を設定する
        SetBmsController(GetSelectedType(BmsComboBox))
        ' Shown as the Compliant type, with its count taken from the BMS system settings that
        ' SetBmsController has just made hold the BMS controller; only here is BMS system editing
        ' allowed.
        ShowControllerSetting(BmsComboBox.Text, ControllerType.Compliant, Parameter.Settings.CentralControllerSetting.BmsSystemSettings.Count, True)
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when SetItems binds a new list, so _updating stops those
    ''' rebuilds from reaching here.
    ''' </summary>
    Private Sub BmsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BmsComboBox.SelectedIndexChanged
        Try
            If _updating Then Return
            ' BMSが選択されている場合、オープンネットワークは組合せ可能なものに限る
            LoadNetworkItems(GetSelectedType(NetworkComboBox))
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PowerDistributionCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PowerDistributionCheckBox.CheckedChanged
        Try
            If _updating Then Return
            ' 機種名の組合せが配電方式で変わるため、一覧を作り直す
            LoadBmsItems(GetSelectedType(BmsComboBox))
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "処理"
    ''' <summary>
    ''' Loads the controls from the central controller settings. Stored counts above ControllerMax
    ''' are shown as ControllerMax, so 12 becomes 10.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        Dim central As CentralControllerEntity = Parameter.Settings.CentralControllerSetting
        ' _updating stops ChangeControllerCount and the check box handler while the stored values
        ' are set, so loading does not add or remove controller settings.
        _updating = True
        Try
            CompliantNumericUpDown.Value = Math.Min(central.CompliantCount, ControllerMax)
            CentralNumericUpDown.Value = Math.Min(central.CentralCount, ControllerMax)
            OnOffNumericUpDown.Value = Math.Min(central.OnOffCount, ControllerMax)
            PowerDistributionCheckBox.Checked = central.PowerDistribution
        Finally
            _updating = False
        End Try
        ' The BMS list loads before the network list because LoadNetworkItems reads the BMS combo
        ' box to choose between the full and the combinable network lists.
        LoadBmsItems(central.GetBmsType())
        LoadNetworkItems(central.GetNetworkType())
        ChangeControlEnabled()

        ' 簡易モードでは画面遷移を行わない
        BackToolStripSplitButton.Visible = Not SimpleMode
        NextToolStripButton.Visible = Not SimpleMode
        ToolBarToolStripSeparator2.Visible = Not SimpleMode
        OperationToolStripMenuItem.Visible = Not SimpleMode

        ' When no back target is checked, the unit connection drawing page is the default.
        If Not BackToolStripSplitButton.DropDownItems.OfType(Of ToolStripMenuItem)().Any(Function(item) item.Checked) Then
            BackUnitConnectionDrawToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' 画面の入力値を設定に反映します。
    ''' </summary>
    Public Overrides Sub SetValues()
        ' Copies every control into CentralControllerSetting. The BMS choice is also applied to
        ' the BMS system controller, which SetBmsController clears when no BMS is selected.
        Dim central As CentralControllerEntity = Parameter.Settings.CentralControllerSetting
        central.CompliantCount = CInt(CompliantNumericUpDown.Value)
        central.CentralCount = CInt(CentralNumericUpDown.Value)
        central.OnOffCount = CInt(OnOffNumericUpDown.Value)

        Dim bms As BmsType = GetSelectedType(BmsComboBox)
        central.BmsSystem = bms.System
        central.BmsServer = bms.Server
        central.BmsGroupNo = bms.GroupNo
        SetBmsController(bms)

        Dim network As BmsType = GetSelectedType(NetworkComboBox)
        central.NetworkSystem = network.System
        central.NetworkServer = network.Server
        central.NetworkGroupNo = network.GroupNo

        ' Stored only while the box is enabled, that is, when a BMS is chosen that allows changing
        ' it; a box left checked but disabled stores False.
        central.PowerDistribution = PowerDistributionCheckBox.Enabled AndAlso PowerDistributionCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Control_Changed is added on top of the Handles clauses. The combo boxes use
    ''' SelectionChangeCommitted, which WinForms raises only for a user's choice, so lists rebuilt
    ''' in code do not reach it.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler CompliantNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler CentralNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler OnOffNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler BmsComboBox.SelectionChangeCommitted, AddressOf Control_Changed
        AddHandler NetworkComboBox.SelectionChangeCommitted, AddressOf Control_Changed
        AddHandler PowerDistributionCheckBox.CheckedChanged, AddressOf Control_Changed
        For Each item As ToolStripMenuItem In BackToolStripSplitButton.DropDownItems.OfType(Of ToolStripMenuItem)()
            AddHandler item.Click, AddressOf DropDownToolStripMenuItem_Click
        Next
    End Sub

    Private Sub LoadBmsItems(ByVal selected As BmsType)
        Dim creator As New BmsResourceItemCreator(Parameter.Settings, Parameter.Equipment)
        ' The creator gets a list seeded with one blank entry holding BmsType.Empty, plus the
        ' power distribution state, which is why that check box rebuilds this list.
        SetItems(BmsComboBox, creator.Create(BmsResourceType.Bms, CreateEmptySource(), PowerDistributionCheckBox.Checked), selected)
    End Sub

    Private Sub LoadNetworkItems(ByVal selected As BmsType)
        Dim creator As New BmsResourceItemCreator(Parameter.Settings, Parameter.Equipment)
        Dim resourceType As BmsResourceType = If(GetSelectedType(BmsComboBox).IsEmpty(), BmsResourceType.Network, BmsResourceType.Combinable)
        SetItems(NetworkComboBox, creator.Create(resourceType, CreateEmptySource()), selected)
    End Sub

    Private Shared Function CreateEmptySource() As List(Of ResourceItem)
        Return New List(Of ResourceItem) From {New ResourceItem(String.Empty, BmsType.Empty)}
    End Function

    ''' <summary>
    ''' 一覧を設定し、指定の方式を選択します。一覧に無い場合は空欄を選択します。
    ''' </summary>
    Private Sub SetItems(ByVal comboBox As ComboBox, ByVal items As List(Of ResourceItem), ByVal selected As BmsType)
        ' Binding a new DataSource changes SelectedIndex and raises SelectedIndexChanged, so
        ' _updating covers the binding as well as the selection.
        _updating = True
        Try
            comboBox.DisplayMember = "Content"
            comboBox.ValueMember = "Value"
            comboBox.DataSource = items
            Dim index As Integer = items.FindIndex(Function(item) selected.Equals(item.Value))
            ' FindIndex gives -1 for a type that is not in the list, and Math.Max turns that into
            ' 0, the first entry.
            comboBox.SelectedIndex = Math.Max(index, 0)
        Finally
            _updating = False
        End Try
    End Sub

    ''' <summary>
    ''' No selection gives Nothing, which is not a BmsType, so callers always get a value and test
    ''' it with IsEmpty.
    ''' </summary>
    Private Shared Function GetSelectedType(ByVal comboBox As ComboBox) As BmsType
        If TypeOf comboBox.SelectedValue Is BmsType Then
            Return DirectCast(comboBox.SelectedValue, BmsType)
        End If
        Return BmsType.Empty
    End Function

    Private Sub ChangeControlEnabled()
        ' A setting button works only with at least one controller. The BMS button and the power
        ' distribution box need a BMS, and the box also needs a type that allows changing it.
        CompliantSettingButton.Enabled = CompliantNumericUpDown.Value <> 0
        CentralSettingButton.Enabled = CentralNumericUpDown.Value <> 0
        OnOffSettingButton.Enabled = OnOffNumericUpDown.Value <> 0

        Dim bms As BmsType = GetSelectedType(BmsComboBox)
        BmsSettingButton.Enabled = Not bms.IsEmpty()
        PowerDistributionCheckBox.Enabled = Not bms.IsEmpty() AndAlso bms.IsChangablePowerDistribution()
    End Sub

    ''' <summary>
    ''' コントローラの台数に合わせて設定を増減します。増えたコントローラは番号の続きで追加されます。
    ''' </summary>
    Private Sub ChangeControllerCount(ByVal type As ControllerType, ByVal counter As NumericUpDown, ByVal settingButton As Button)
        Try
            ' The button follows the counter even while loading; the settings are left alone
            ' during _updating or before Parameter is set.
            settingButton.Enabled = counter.Value <> 0
            If _updating OrElse Parameter Is Nothing Then Return

            Dim target As ControllerSettingCollection = GetControllerSettings(type)
            Dim newCount As Integer = CInt(counter.Value)
            ' Grows with numbers continuing the count: going from 2 to 4 adds entries numbered 3
            ' and 4, and the loop does not run when newCount is not larger.
            For i As Integer = target.Count + 1 To newCount
                target.Add(New ControllerSettingEntity(i))
            Next
            ' Shrinks by position from the end: going from 4 to 2 removes indexes 3 and 2 and
            ' keeps the first two entries, and Sort then orders the result.
            For i As Integer = target.Count - 1 To newCount Step -1
                target.RemoveAt(i)
            Next
            target.Sort()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Function GetControllerSettings(ByVal type As ControllerType) As ControllerSettingCollection
        Dim central As CentralControllerEntity = Parameter.Settings.CentralControllerSetting
        Select Case type
            Case ControllerType.Compliant
                Return central.CompliantSettings
            Case ControllerType.Central
                Return central.CentralSettings
            Case ControllerType.OnOff
                Return central.OnOffSettings
            Case Else
                Throw New ArgumentException("対象外のコントローラ種別です。", "type")
        End Select
    End Function

    ''' <summary>
    ''' BMSシステムのコントローラを選択中のBMS方式に合わせます。BMS無しのときは設定を削除します。
    ''' </summary>
    Private Sub SetBmsController(ByVal bms As BmsType)
        Dim settings As ControllerSettingCollection = Parameter.Settings.CentralControllerSetting.BmsSystemSettings
        If bms.IsEmpty() Then
            settings.Clear()
            Return
        End If

        ' Reuses controller number BmsControllerNo (1) if it is present, otherwise adds it; other
        ' entries of the collection are left unchanged.
        Dim controller As ControllerSettingEntity = settings.GetEntity(BmsControllerNo)
        If controller Is Nothing Then
            controller = New ControllerSettingEntity(BmsControllerNo)
            settings.Add(controller)
        End If
        controller.BmsSystem = bms.System
        controller.BmsServer = bms.Server
        controller.BmsGroupNo = bms.GroupNo
    End Sub

    ''' <summary>
    ''' Opens the controller dialog on the shared Parameter and current history with the selected
    ''' BMS and network types; Using disposes it however it closes.
    ''' </summary>
    Private Sub ShowControllerSetting(ByVal name As String, ByVal type As ControllerType, ByVal count As Integer, ByVal allowBmsSystemEditing As Boolean)
        Try
            Using dialog As New ControllerSettingDialog
                dialog.Parameter = Parameter
                dialog.CurrentHistory = CurrentHistory
                dialog.SystemName = name
                dialog.RemoteType = type
                dialog.RemoteCount = count
                dialog.AllowBmsSystemEditing = allowBmsSystemEditing
                dialog.BmsSystem = GetSelectedType(BmsComboBox)
                dialog.NetworkSystem = GetSelectedType(NetworkComboBox)

                ' Only OK marks the page unsaved and due for a refresh; nothing is read back from
                ' the dialog, which was handed Parameter itself.
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    IsSaved = False
                    IsRefresh = True
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

End Class
