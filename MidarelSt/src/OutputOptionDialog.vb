' Edits the central-controller options held in Parameter.Settings: the counts of compliant,
' central and on/off controllers, the BMS system and the open-network system. It also checks that
' no wiring line needs more than ten controller-system slots. The spin boxes resize the matching
' controller collections as soon as they change, while SetValues copies the counts and combo
' selections back only after Check passes. Every exit goes through FormClosing: Back sets
' IsReturnTop False, so values are validated and stored without a prompt, while Exit sets it True,
' which asks about unsaved edits, may return to the top window and may bump the version.
' FormClosed then hands IsRefresh, IsSaved and IsChanged to the owning BaseWindow and shows it,
' unless SimpleMode is set, which also hides Back and Next and skips SaveProject.
Partial Public Class OutputOptionDialog
    Inherits BaseWindow

    ''' <summary>
    ''' Number of indoor units that one extra wiring-system slot covers when BmsSystem is Touch;
    ''' Check divides a line's indoor-unit count by it.
    ''' </summary>
    Private Const IndoorTouchMax As Integer = 512 '室内機接続台数（タッチパネル）の最大数
    ''' <summary>
    ''' Divisor used instead of IndoorTouchMax when NetworkSystem is Area_Bacnet; if both conditions
    ''' hold, this value wins.
    ''' </summary>
    Private Const IndoorBacMax As Integer = 128 '室内機接続台数（BACnet）の最大数
    ''' <summary>
    ''' Upper limit on slots per wiring line in Check; a total of 11 or more raises message 1050.
    ''' </summary>
    Private Const WiringSystemMax As Integer = 10 '系統数の最大数

    ''' <summary>
    ''' 保存状態取得設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' Saved state is not stored in a field; it is read from whether the save button is
            ' enabled, so anything that enables that button marks the form unsaved.
            Return Not SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Setting the value keeps the toolbar button and the File menu item in step.
            SaveToolStripButton.Enabled = Not value
            FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' 簡易モード取得設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property SimpleMode() As Boolean = False

    ''' <summary>
    ''' コンボ一覧_オープンネットワーク（BMS選択が"あり"の時）
    ''' </summary>
    ''' <remarks></remarks>
    Private _networkComboBoxOn As New List(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem)

    ''' <summary>
    ''' コンボ一覧_オープンネットワーク（BMS選択が"なし"の時）
    ''' </summary>
    ''' <remarks></remarks>
    Private _networkComboBoxOff As New List(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem)


    ''' <summary>
    ''' フォーム_FormClosing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutputOptionDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With IsReturnTop False, set by the Back button, the entered values are validated and
        ' written without any prompt. A failing Check throws, and the handlers below turn that
        ' into e.Cancel so the form stays open.
        Try
            If IsReturnTop = False Then
                Check()
                SetValues()
                Exit Sub
            End If

            ' Without an owner there is no window to return to, so neither the save prompt nor the
            ' version prompt runs.
            If Me.Owner Is Nothing Then
                Exit Sub
            End If

            Dim result As Boolean = False
            Dim config As Boolean = False

            ' Message 3 asks whether to keep unsaved edits. Yes validates and writes the values
            ' and sets IsChanged; No skips Check and SetValues and clears IsChanged; Cancel keeps
            ' the form open.
            If Not IsSaved Then
                Select Case Me.MessageManager.Show(3, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Yes

                        Call Check()
                        Call SetValues()

                        result = True
                        config = False
                        IsChanged = True
                        Exit Select
                    Case Windows.Forms.DialogResult.No
                        result = True
                        config = True
                        IsChanged = False
                    Case Windows.Forms.DialogResult.Cancel
                        e.Cancel = True
                        Exit Select
                    Case Else
                        Exit Select
                End Select
            Else
                ' An already saved form goes straight on to returning to the top window.
                result = True
                config = True
            End If

            ' result is True after Yes, No or an already saved form, so SetTopWindow is skipped on
            ' Cancel and in simple mode.
            If Not SimpleMode Then
                If result Then
                    Call SetTopWindow()
                End If
            End If

            If Not e.Cancel Then
                ' The prompt shows the incremented version before it is applied. It is applied
                ' only on Yes, and SetTopWindow then runs again.
                If Me.IsUpdatable AndAlso Not SimpleMode Then
                    'バージョンインクリメントの確認ダイアログ
                    Dim message As String = String.Format(Me.MessageManager.GetMessage(22), VALRIVIA.Framework.Util.StringUtils.IncrementString(Me.Parameter.Settings.SystemSetting.Version))
                    Dim r As DialogResult = MessageBox.Show(message, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If r = DialogResult.Yes Then
                        'バージョンのインクリメント
                        Me.Parameter.Settings.SystemSetting.Version = VALRIVIA.Framework.Util.StringUtils.IncrementString(Me.Parameter.Settings.SystemSetting.Version)
                        Call SetTopWindow()
                    End If
                End If
            End If

        Catch ex As System.ApplicationException
            ' An ApplicationException from Check carries a user message such as 1050 and is shown
            ' as such; any failure cancels the close.
            Call ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            Call ShowException(ex)
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' フォーム_FormClosed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutputOptionDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' On an application exit the owner is not shown again.
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                Exit Sub
            End If

            If Me.SimpleMode Then
                Exit Sub
            End If

            ' State is handed back only to a BaseWindow owner; after SetBackWindow this owner is
            ' the chosen back target.
            If Not TypeOf Me.Owner Is BaseWindow Then
                Exit Sub
            End If

            Dim window As BaseWindow = DirectCast(Me.Owner, BaseWindow)
            ' Copying the three flags lets the owner continue with this dialog's save and change
            ' state; when IsRefresh is set, the owner also gets the current history's Guid through
            ' SetRefreshBack.
            window.IsRefresh = Me.IsRefresh
            window.IsSaved = Me.IsSaved
            window.IsChanged = Me.IsChanged
            If Me.IsRefresh Then
                Call window.SetRefreshBack(Me.CurrentHistory.Guid)
            End If
            window.Show()
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' メニュー_ファイル保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu items delegate to the toolbar buttons, so each action's logic lives in one
        ' handler.
        Me.SaveToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' メニュー_アプリケーション終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Me.ExitToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' メニュー_戻る
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
        ' PerformButtonClick raises the split button's ButtonClick rather than a dropdown item's
        ' Click, so the currently checked back target is used.
        Me.BackToolStripSplitButton.PerformButtonClick()
    End Sub

    ''' <summary>
    ''' メニュー_次へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
        Me.NextToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' 設定_ツール設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            '初期化処理
            If Me.ShowSettingDialog(Parameter.Settings.OptionSetting) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            ' After the option settings change, LengthController.Reset runs on the same settings,
            ' and the form is marked for refresh and as unsaved.
            Dim length As New Controller.LengthController(Me.Parameter.Settings)
            Call length.Reset()

            Me.IsRefresh = True
            Me.IsSaved = False

        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' メニュー_オンラインヘルプ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        Call MyBase.ShowHelp()
    End Sub

    ''' <summary>
    ''' メニュー_バージョン情報
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpAboutSelectionToolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutSelectionToolToolStripMenuItem.Click
        Call ShowVersionDialog()
    End Sub

    ''' <summary>
    ''' ボタン_戻るボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripSplitButton.ButtonClick

        Try
            ' IsReturnTop False makes FormClosing store the values silently. Check runs first, so
            ' an invalid configuration stops here before SetBackWindow closes any owner windows.
            IsReturnTop = False
            Check()
            Call SetBackWindow()
            Me.Close()
        Catch ex As System.ApplicationException
            Call ShowApplicationException(ex)
        Catch ex As Exception
            Call ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ボタン_次へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripButton.Click

        Try
            ' Check throws before SetValues, so invalid input never reaches the settings and the
            ' next window is not opened.
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Check()
            SetValues()
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' The output window receives this form's Parameter, history and flags and is owned by
            ' this form. This form is hidden rather than closed, so its FormClosing does not run
            ' at this point.
            Dim nextWindow As New OutputDialog
            nextWindow.Parameter = Parameter
            nextWindow.CurrentHistory = CurrentHistory
            nextWindow.IsSaved = IsSaved
            nextWindow.IsChanged = IsChanged

            Call Me.Hide()
            nextWindow.Show(Me)

            Windows.Forms.Cursor.Current = Cursors.Default

        Catch ex As System.ApplicationException
            Call ShowApplicationException(ex)
        Catch ex As Exception
            Call ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' メニュー_ドロップダウンメニュー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' AddChangeHandler attaches this handler to each menu item under the Back split button,
        ' making those items act like radio buttons: clicking the second item checks it and
        ' unchecks the rest. Separators and other non-menu items are skipped.
        Try

            '対象のメニュー取得
            Dim targetItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            '親メニュー取得
            Dim parentItem As ToolStripSplitButton = DirectCast(targetItem.OwnerItem, ToolStripSplitButton)

            For Each item As ToolStripItem In parentItem.DropDownItems

                If TypeOf item Is ToolStripMenuItem = False Then
                    Continue For
                End If

                '子メニュー取得
                Dim childItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)

                'チェックON,OFF
                childItem.Checked = childItem Is targetItem

            Next

        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ボタン_保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ' In simple mode the values are still written to Parameter.Settings and the button is
            ' still disabled; only SaveProject is skipped.
            Call Check()
            Call SetValues()

            If Not SimpleMode Then
                Call SaveProject(CurrentHistory, Parameter.Settings)
            End If

            ' IsSaved True disables the save button and menu item; IsChanged True is later copied
            ' to the owner by FormClosed.
            IsSaved = True
            IsChanged = True

        Catch ex As ApplicationException
            Call ShowApplicationException(ex)
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ボタン_アプリケーション終了ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExitToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripButton.Click

        Try
            ' Exit takes the prompting path in FormClosing because IsReturnTop is True, and it
            ' asks the owner to refresh.
            IsRefresh = True
            IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            Call ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 数値_コンプライアントマネージャー_変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompliantNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompliantNumericUpDown.ValueChanged
        Try
            ' The settings button is enabled only when at least one controller of this kind
            ' exists. The collection is resized immediately, so it already holds Value entries
            ' when the button opens the dialog.
            Me.CompliantSettingButton.Enabled = Not (CompliantNumericUpDown.Value = 0)
            Call ChangeControllerSetting(ControllerType.Compliant, CInt(CompliantNumericUpDown.Value))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 数値_集中コントローラー_変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CentralNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentralNumericUpDown.ValueChanged
        Try
            ' Same pattern as the compliant spin box, applied to the central controller
            ' collection.
            Me.CentralSettingButton.Enabled = Not (CentralNumericUpDown.Value = 0)
            Call ChangeControllerSetting(ControllerType.Central, CInt(CentralNumericUpDown.Value))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 数値_オンオフコントローラー_変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnOffNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnOffNumericUpDown.ValueChanged
        Try
            ' Same pattern again, applied to the on/off controller collection.
            Me.OnOffSettingButton.Enabled = Not (OnOffNumericUpDown.Value = 0)

            Call ChangeControllerSetting(ControllerType.OnOff, CInt(OnOffNumericUpDown.Value))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ボタン_コンプライアントマネージャー設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompliantSettingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompliantSettingButton.Click
        Try
            ' Passes the label text as the displayed name together with the current count.
            Call ShowControllerSetting(CompliantManagerLabel.Text, ControllerType.Compliant, CType(CompliantNumericUpDown.Value, Integer))
        Catch ex As Exception
            Call ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ボタン_集中コントローラー設定ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CentralSettingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentralSettingButton.Click
        Try
            Call ShowControllerSetting(CentralControllerLabel.Text, ControllerType.Central, CType(CentralNumericUpDown.Value, Integer))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ボタン_オンオフコントローラー設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnOffSettingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnOffSettingButton.Click
        Try
            Call ShowControllerSetting(OnOffLabel.Text, ControllerType.OnOff, CType(OnOffNumericUpDown.Value, Integer))
        Catch ex As Exception
            Call ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンボ_オープンNW連動ビル管理システム_値変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 選択されているBMSに対してオープンNWが動作不可の場合
    ''' 選択を初期化する
    ''' </remarks>
    Private Sub BmsComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BmsComboBox.SelectedValueChanged

        Try

            ' Both combos must have a ValueMember before their values can be compared by value, so
            ' earlier events are ignored.
            If String.IsNullOrEmpty(BmsComboBox.ValueMember) Then
                Exit Sub
            End If
            If String.IsNullOrEmpty(OpenNetworkComboBox.ValueMember) Then
                Exit Sub
            End If
            ' The current network value is read before DataSource is replaced, because assigning a
            ' new DataSource changes the selection.
            Dim network As Integer = Convert.ToInt32(OpenNetworkComboBox.SelectedValue)


            ' A BMS value such as 2 selects the reduced list, which has no Box or Area_LonWorks
            ' entries; -1 or a non-Integer value selects the full list.
            If TypeOf BmsComboBox.SelectedValue Is Integer AndAlso Convert.ToInt32(BmsComboBox.SelectedValue) <> -1 Then

                'ある
                OpenNetworkComboBox.DataSource = _networkComboBoxOff

            Else
                'なし
                OpenNetworkComboBox.DataSource = _networkComboBoxOn
            End If

            ' Restores the previous network if the new list contains it. If Area_LonWorks was
            ' chosen and a BMS is then selected, no item matches, SelectedValue becomes Nothing,
            ' and -1 is assigned instead.
            OpenNetworkComboBox.SelectedValue = network
            If OpenNetworkComboBox.SelectedValue Is Nothing Then
                OpenNetworkComboBox.SelectedValue = -1
            End If

        Catch ex As Exception
            Call ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' Handlers are attached before the stored values are loaded below, so loading them also
        ' fires Control_Changed.
        AddChangeHandler()
        ' The designer's data source becomes the full network list (_networkComboBoxOn). The
        ' reduced list (_networkComboBoxOff) gets clones of every item whose value is neither Box
        ' nor Area_LonWorks, and it is used while a BMS is selected.
        If TypeOf OpenNetworkComboBox.DataSource Is IEnumerable(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem) Then
            _networkComboBoxOn = DirectCast(OpenNetworkComboBox.DataSource, List(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem))
            For Each n As VALRIVIA.Framework.Globalization.Localizer.ResourceItem In _networkComboBoxOn
                If Convert.ToInt32(n.Value) <> Midarel.SystemTypes.Box AndAlso Convert.ToInt32(n.Value) <> Midarel.SystemTypes.Area_LonWorks Then
                    _networkComboBoxOff.Add(n.Clone)
                End If
            Next

        End If

        Dim centralControllerSetting As Midarel.Entity.CentralControllerEntity = Parameter.Settings.CentralControllerSetting
        ' ValueChanged fires only when a stored count differs from the spin box's current value;
        ' when it does, the controller collection is resized and the settings button is enabled or
        ' disabled to match.
        CompliantNumericUpDown.Value = centralControllerSetting.CompliantCount
        CentralNumericUpDown.Value = centralControllerSetting.CentralCount
        OnOffNumericUpDown.Value = centralControllerSetting.OnOffCount

        ' The BMS is set before the network so that its SelectedValueChanged handler has already
        ' swapped in the matching network list; the network value is then looked up in that list.
        BmsComboBox.SelectedValue = Convert.ToInt32(centralControllerSetting.BmsSystem)
        OpenNetworkComboBox.SelectedValue = Convert.ToInt32(centralControllerSetting.NetworkSystem)

        ChangeControlVisible()

        'メニューアイテムのチェック付与
        SetMenuItemCheck()

    End Sub


    ''' <summary>
    ''' 入力値チェック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check()

        '系統数チェック

        Dim controllers As New List(Of Midarel.Entity.ControllerSettingCollection)
        ' Check reads Parameter.Settings rather than the controls. The controller collections
        ' follow the spin boxes through ChangeControllerSetting, while BmsSystem and NetworkSystem
        ' hold the values from the last SetValues.
        controllers.Add(Parameter.Settings.CentralControllerSetting.CompliantSettings)
        controllers.Add(Parameter.Settings.CentralControllerSetting.CentralSettings)
        controllers.Add(Parameter.Settings.CentralControllerSetting.OnOffSettings)

        ' For each wiring line, slots from controllers and from the BMS or network are summed and
        ' compared with WiringSystemMax.
        For Each line As String In Parameter.Settings.OutdoorSettings.GetWiringSystemCollection
            Dim wiringSystemCount As Integer = 0
            For Each c As Midarel.Entity.ControllerSettingCollection In controllers
                For Each ct As Midarel.Entity.ControllerSettingEntity In c
                    ' keepList is created once per controller entity, so each controller connected
                    ' to the line adds exactly one slot however many of its connections name it.
                    ' For example, two central controllers and one on/off controller on line A
                    ' give 3.
                    Dim keepList As New List(Of String)
                    For Each cn As Midarel.Entity.ConnectSystemEntity In ct.ConnectSystemCollection
                        If Not keepList.Contains(line) AndAlso line = cn.LineName Then
                            keepList.Add(line)
                            wiringSystemCount += 1
                        End If
                    Next
                Next
            Next

            'コントローラー指定のシステムでも別途計算する
            Dim bmsSystem As SystemTypes = Parameter.Settings.CentralControllerSetting.BmsSystem
            Dim network As SystemTypes = Parameter.Settings.CentralControllerSetting.NetworkSystem

            ' A Touch BMS or a BACnet network adds slots for the line's indoor units as
            ' floor(units / max) + 1. With 300 units, Touch gives floor(300/512)+1 = 1, and BACnet
            ' gives floor(300/128)+1 = 3; exactly 128 units under BACnet give 2.
            If bmsSystem = SystemTypes.Touch OrElse network = SystemTypes.Area_Bacnet Then


                Dim maxUnit As Integer = 0
                If bmsSystem = SystemTypes.Touch Then
                    maxUnit = IndoorTouchMax
                End If

                If network = SystemTypes.Area_Bacnet Then
                    maxUnit = IndoorBacMax
                End If

                'Ｄ型またはオープンNWがある場合
                Dim unitCount As Integer = 0
                ' Indoor units are counted across every outdoor unit assigned to this wiring line.
                For Each outdoor As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
                    If outdoor.WiringSystem = line Then
                        unitCount = unitCount + outdoor.ConnectedIndoor.Count
                    End If
                Next
                wiringSystemCount += CInt(VALRIVIA.Framework.Util.NumberUtils.RoundDown(unitCount / maxUnit, 0) + 1)


            ElseIf bmsSystem = SystemTypes.Box Then
                wiringSystemCount += 1
            End If

            ' For example, 9 controller slots plus 3 BACnet slots make 12 > 10 and raise message
            ' 1050, which stops Next, Save, Back or the close.
            If wiringSystemCount > WiringSystemMax Then
                Throw New ApplicationException(Me.MessageManager.GetMessage(1050))
            End If
        Next


    End Sub

    ''' <summary>
    ''' 値設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetValues()

        Dim centralControllerSetting As Midarel.Entity.CentralControllerEntity = Parameter.Settings.CentralControllerSetting
        ' The controller collections are not touched here, because they were already resized as
        ' the spin boxes changed.
        centralControllerSetting.CompliantCount = CInt(CompliantNumericUpDown.Value)
        centralControllerSetting.CentralCount = CInt(CentralNumericUpDown.Value)
        centralControllerSetting.OnOffCount = CInt(OnOffNumericUpDown.Value)


        ' The combos' selected values are stored as SystemTypes; the network is -1 when the
        ' earlier value was missing from the current list.
        centralControllerSetting.BmsSystem = DirectCast(BmsComboBox.SelectedValue, SystemTypes)
        centralControllerSetting.NetworkSystem = DirectCast(OpenNetworkComboBox.SelectedValue, SystemTypes)


    End Sub

    ''' <summary>
    ''' 変更時のイベント追加処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddChangeHandler()

        ' These handlers are added alongside the ValueChanged and SelectedValueChanged handlers
        ' declared with Handles in this class, so a spin box change both resizes its collection
        ' and raises Control_Changed.
        AddHandler CompliantNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler CentralNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler OnOffNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler BmsComboBox.SelectedIndexChanged, AddressOf Control_Changed
        AddHandler OpenNetworkComboBox.SelectedIndexChanged, AddressOf Control_Changed

        ' Each back-target menu item gets the radio-style check handler.
        For Each item As ToolStripItem In BackToolStripSplitButton.DropDownItems
            If TypeOf item Is ToolStripMenuItem = False Then
                Continue For
            End If

            Dim childItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
            AddHandler childItem.Click, AddressOf DropDownToolStripMenuItem_Click

        Next

    End Sub

    ''' <summary>
    ''' コントロールの表示、非表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeControlVisible()
        ' In simple mode Back, Next and their separator are hidden, and the matching Operation
        ' menu items follow the toolbar buttons' visibility.
        BackToolStripSplitButton.Visible = Not SimpleMode
        NextToolStripButton.Visible = Not SimpleMode
        ToolStripSeparator1.Visible = Not SimpleMode

        OperationBackToolStripMenuItem.Visible = BackToolStripSplitButton.Visible
        OperationNextToolStripMenuItem.Visible = NextToolStripButton.Visible

    End Sub


    ''' <summary>
    ''' コントローラー設定値の変更処理
    ''' </summary>
    ''' <param name="type">更新するコントローラータイプ</param>
    ''' <param name="newCount">更新するコントローラー数</param>
    ''' <remarks></remarks>
    Private Sub ChangeControllerSetting(ByVal type As ControllerType, ByVal newCount As Integer)

        ' Events raised before Parameter is assigned are ignored.
        If Parameter Is Nothing Then
            Exit Sub
        End If

        Dim targetSetting As Midarel.Entity.ControllerSettingCollection = Nothing
        Select Case type
            Case ControllerType.Compliant
                targetSetting = Parameter.Settings.CentralControllerSetting.CompliantSettings
            Case ControllerType.Central
                targetSetting = Parameter.Settings.CentralControllerSetting.CentralSettings
            Case ControllerType.OnOff
                targetSetting = Parameter.Settings.CentralControllerSetting.OnOffSettings
        End Select

        If targetSetting Is Nothing Then
            Exit Sub
        End If

        ' Grows or shrinks the collection to newCount. With 3 entries and newCount 5, entities
        ' numbered 4 and 5 are added; with 5 entries and newCount 2, indices 4, 3 and 2 are
        ' removed from the end, so the first two keep their settings. Sort then reorders the
        ' collection.
        If targetSetting.Count < newCount Then

            For i As Integer = targetSetting.Count + 1 To newCount
                Dim newSetting As New Midarel.Entity.ControllerSettingEntity(i)
                targetSetting.Add(newSetting)
            Next

        ElseIf targetSetting.Count > newCount Then
            For i As Integer = targetSetting.Count - 1 To newCount Step -1
                targetSetting.RemoveAt(i)
            Next
        End If

        targetSetting.Sort()

    End Sub

    ''' <summary>
    ''' 入力データの入力画面に戻る
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBackWindow()

        Dim toP As BaseWindow = Nothing
        'ToolStripSplitボタンのチェック状態をもとに戻るべきウィンドウを判定する
        Dim targetType As Type = Nothing

        ' The checked Back dropdown item selects the target window type; SetMenuItemCheck checks
        ' the first item when none is both checked and enabled.
        If BackTemperatureToolStripMenuItem.Checked Then
            targetType = GetType(TemperatureWindow)
        ElseIf BackIndoorListToolStripMenuItem.Checked Then
            targetType = GetType(IndoorListWindow)
        ElseIf BackUnitConnectionToolStripMenuItem.Checked Then
            targetType = GetType(UnitConnectionWindow)
        ElseIf BackUnitConnectionDrawToolStripMenuItem.Checked Then
            targetType = GetType(UnitConnectionDrawWindow)
        End If

        Dim currentWin As Form = Me.Owner
        Dim closeWindow As New List(Of Form)
        ' Walks up the owner chain from this dialog's owner, looking for an open window of the
        ' target type. Each window passed on the way gets IsReturnTop True, is detached from its
        ' owner and is queued for closing. The walk stops at the first window without an owner,
        ' and that window is not compared with the target type.
        Do Until currentWin.Owner Is Nothing
            If currentWin.GetType().FullName.Equals(targetType.FullName) Then
                toP = DirectCast(currentWin, BaseWindow)
                Exit Do
            End If
            Dim nextSearchTarget As Form = currentWin.Owner
            DirectCast(currentWin, BaseWindow).IsReturnTop = True
            currentWin.Owner = Nothing
            closeWindow.Add(currentWin)
            currentWin = nextSearchTarget
        Loop

        'もし戻るべきWindowが未作成だった場合
        If toP Is Nothing Then
            ' If no window was found, a new window of the target type is created, allowing a
            ' non-public constructor. It gets this form's Parameter, history and saved state and
            ' is owned by the window where the walk stopped.
            toP = DirectCast(System.Activator.CreateInstance(targetType, True), BaseWindow)
            toP.Parameter = Parameter
            toP.CurrentHistory = CurrentHistory
            toP.IsSaved = IsSaved
            toP.Owner = currentWin
        End If

        'Ownerを変更する
        Me.Owner = toP

        ' Each passed window is closed and disposed only after the owner chain has been rewired.
        For Each f As Form In closeWindow
            f.Close()
            f.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' メニューのチェック処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMenuItemCheck()

        'いずれかのチェックメニュー項目からonClickイベントの設定
        Dim defaultItem As ToolStripMenuItem = Nothing
        ' A checked item counts only if it is also enabled; otherwise the first menu item under
        ' Back is checked, so SetBackWindow has a target type.
        Dim hasCheck As Boolean = False
        For Each item As ToolStripItem In BackToolStripSplitButton.DropDownItems

            If TypeOf item Is ToolStripMenuItem = False Then
                Continue For
            End If

            Dim childItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)

            If defaultItem Is Nothing Then
                defaultItem = childItem
            End If

            If childItem.Checked AndAlso childItem.Enabled Then
                hasCheck = True
                Exit For
            End If
        Next

        If Not hasCheck Then
            defaultItem.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' コントローラー設定画面表示
    ''' </summary>
    ''' <param name="name">名称</param>
    ''' <param name="type">コントローラータイプ</param>
    ''' <param name="count">設定値保持数</param>
    ''' <remarks></remarks>
    Private Sub ShowControllerSetting(ByVal name As String, ByVal type As ControllerType, ByVal count As Integer)
        ' The dialog receives the name, controller type and current count, and Using disposes it
        ' after ShowDialog returns. Only an OK result marks this form unsaved, which re-enables
        ' Save.
        Using settingWindow As New ControllerSettingDialog
            settingWindow.Parameter = Me.Parameter
            settingWindow.CurrentHistory = Me.CurrentHistory
            settingWindow.SystemName = name
            settingWindow.RemoteType = type
            settingWindow.RemoteCount = count

            If settingWindow.ShowDialog(Me) = DialogResult.OK Then
                Me.IsSaved = False
            End If
        End Using
    End Sub

End Class
