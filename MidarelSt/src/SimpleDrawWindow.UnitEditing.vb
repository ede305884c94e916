' Sets up the unit-editing side of the simple drawing window and carries out its edits: building
' the sheet editors, renderer, pipe controller, design manager and presenter, then adding,
' retyping and deleting outdoor units, indoor units, joints, field-supply units and dummies in
' Parameter.Settings. Initialize must run first, because every later method reads the editors,
' _designManager, _presenter and _equipmentInfo that it creates. Edits come from the type combo
' box and from drag-and-drop, change Parameter.Settings, and then DrawUnit redraws through the
' presenter and refreshes which explorer-bar items are enabled. DropIndoor snapshots the settings
' and undoes the snapshot on each failed or declined step. The delete methods recurse through a
' unit's children before removing the unit itself.
Imports Midarel.Entity
Imports Midarel.St.Connects
Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Connects.IndoorSelectionChanger

Partial Public Class SimpleDrawWindow
    Inherits DrawWindowBase

#Region "メンバー"

#End Region

#Region "オーバーライドメソッド"
    ''' <summary>
    ''' 初期化処理(継承先で実装)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()

        ' The base initialization runs first so that Parameter and the form's controls are ready
        ' for everything below.
        MyBase.Initialize()

        Me.CanCopy = True

        ' The debug toolbar and the sheet panel are visible only in secret mode; the sheets are
        ' still built and filled either way.
        Me.DebugToolStrip.Visible = Parameter.IsSecretMode
        Me.SheetPanel.Visible = Parameter.IsSecretMode

        'デフォルトの設定を記憶する
        _baseSettings = Parameter.Settings

        ' Parameter.Settings is replaced by a clone of the stored settings, so later edits go to
        ' the clone and not to the object kept in _baseSettings.
        Parameter.Settings = _baseSettings.Clone()

        '各シートオブジェクトの生成
        InitializeSheetObject()

        '機器情報の読込
        LoadEquipmentInformation()

        '描画オブジェクト生成し、初期化
        _graphics = New St.Graphics.UnitGraphics(Me.UnitDesignDraw, Parameter.Settings, Parameter.Equipment)

        '配管情報を作る
        _pipeController = New St.Controller.PipeController(Parameter.Settings, Parameter.Equipment)

        'DesignManager初期化
        _designManager = New St.Graphics.DesignManager(Parameter.Settings, Parameter.Equipment)
        ' Indoor units may be deleted from the drawing in this window.
        Me._designManager.AllowDeleteIndoor = True

        'プレゼンター生成
        _presenter = New DrawWindowPresenter(Me)
        ' The presenter receives the same settings, equipment, graphics, pipe controller and
        ' design manager instances created above, so all of them must exist before this point.
        _presenter.DesignManager = _designManager
        Me._presenter.MessageManager = Me.MessageManager
        Me._presenter.Graphics = Me._graphics
        Me._presenter.Parameter = Me.Parameter
        Me._presenter.PipeController = Me._pipeController
        Me._presenter.UnitDesignDraw = Me.UnitDesignDraw
        Me._presenter.AlwaysReset = True    '常にリセットする


        '=================================================================================
        '   室内機が現在選択可能であるかの判定
        '=================================================================================
        'bms設定から選択可能機種を取得しておく
        Dim bmsEnty As BmsEntity = (New Midarel.Manager.BmsManager).Read.GetEntity(Parameter.Settings.CentralControllerSetting.BmsSystem)

        '室内機
        For Each uExItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In EquipmentExplorerBar.Groups("Indoor").Items

            ' Each indoor item's key ends in two digits that give its model type, so a key ending
            ' in 05 parses to 5; the invariant culture keeps the parse independent of locale, and
            ' a key not ending in digits makes Int32.Parse throw.
            Dim modelType As ModelTypes = Int32.Parse(uExItem.Key.TakeRight(2), System.Globalization.CultureInfo.InvariantCulture)
            Dim m As IndoorModel = Parameter.Equipment.GetIndoorModel(modelType)
            ' Items whose model the equipment data does not know are hidden; known models take
            ' their display name from the equipment data.
            If m Is Nothing Then
                uExItem.Visible = False
            Else
                uExItem.Text = m.Name

                'アイコンの変更
                Select Case modelType

                    Case Midarel.ModelTypes.ModelDxIFTA, Midarel.ModelTypes.ModelDxIFRA
                        ' Each pair of DX interface models shares one icon chosen by the Customer
                        ' string: a match with the compared literal gives the RA or 0-10 icon, and
                        ' any other customer gets the TA or DDC icon.
                        uExItem.Settings.AppearancesSmall.Appearance.Image = If(Parameter.Settings.Customer = "NorthAmeica", My.Resources.DxIFRA16, My.Resources.DxIFTA16)
                    Case Midarel.ModelTypes.ModelDxIF0to10DDC, Midarel.ModelTypes.ModelDxIF0to10_16
                        uExItem.Settings.AppearancesSmall.Appearance.Image = If(Parameter.Settings.Customer = "NorthAmeica", My.Resources.DxIF0to10_16, My.Resources.DxIFDDC16)
                End Select

            End If

            ' The BMS filter can only narrow visibility: an item already hidden stays hidden, and
            ' when no BMS entity is found every known model stays visible.
            If uExItem.Visible AndAlso Not bmsEnty Is Nothing Then
                uExItem.Visible = bmsEnty.ConnectableIndoorModel.Contains(modelType)
            End If

        Next

        '=================================================================================
        '   初期化処理
        '=================================================================================

        '初期室外機機種を取得しておく
        Dim defaultUnitType As UnitTypes = InitializeHelper.GetInitialUnitType(Parameter.Settings, Parameter.Equipment)

        '既存の室外機設定がある場合は描画対象にしておく
        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        ' An existing outdoor setting for CurrentOutdoorNo overrides the initial unit type and
        ' gets its drawing data created; with no setting, the type from InitializeHelper is used
        ' and nothing is created yet.
        If Not setting Is Nothing Then
            defaultUnitType = setting.UnitType
            _designManager.Create(CurrentOutdoorNo)
        End If

        '一覧の値を更新
        _outdoorListEditor.SetValue()

        '関連リストに情報を設定
        _connectedListEditor.SetListConnected(CurrentOutdoorNo)

        '機種選択用コンボボックスの設定を変更
        OutdoorTypeToolStripComboBox.DisplayMember = "Name"
        ' DataSource is assigned after DisplayMember and ValueMember, and the handler is attached
        ' only afterwards, so binding the list does not run
        ' OutdoorTypeComboBox_SelectedValueChanged.
        OutdoorTypeToolStripComboBox.ValueMember = "No"
        OutdoorTypeToolStripComboBox.DataSource = Manager.UnitManager.Instance.GetUsableUnitCollection(Parameter.Equipment)

        AddHandler OutdoorTypeToolStripComboBox.SelectedValueChanged, AddressOf OutdoorTypeComboBox_SelectedValueChanged

        '機種選択用コンボボックスの値を選択状態にしておく
        If Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue) = Convert.ToInt32(defaultUnitType) Then

            ' When the bound list already selects the default type, setting SelectedValue would
            ' not raise the event, so the handler is called directly; otherwise the assignment
            ' below raises it. Either way the handler runs for the initial type.
            OutdoorTypeComboBox_SelectedValueChanged(Me, EventArgs.Empty)

        Else

            OutdoorTypeToolStripComboBox.SelectedValue = Convert.ToInt32(defaultUnitType)

        End If

        ' Zoom starts at 100 percent, and the hand tool button follows the UseHandTool setting.
        ZoomToolStripComboBox.ComboBox.SelectedValue = 100

        HandToolStripButton.Checked = UseHandTool

        '変更フラグを落としておく
        Me.IsSaved = True

        'Ownerがいる場合非表示に
        If Me.Owner IsNot Nothing Then
            ' The owning form is hidden while this window is in use.
            Me.Owner.Hide()
        End If

    End Sub

    ''' <summary>
    ''' シートオブジェクトの生成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeSheetObject()

        ' Each editor wraps one sheet and shares Parameter.Settings and Parameter.Equipment, so
        ' this must run after the settings clone in Initialize; run earlier, the editors would
        ' hold the original settings object.
        _connectedListEditor = New IndoorListEditor(ConnectedSheet, Parameter.Settings, Parameter.Equipment)
        _indoorDetailEditor = New IndoorDetailsEditor(IndoorDataSheet, Parameter.Settings, Parameter.Equipment)
        _outdoorListEditor = New OutdoorListEditor(OutdoorSheet, Parameter.Settings, Parameter.Equipment)
        _outdoorDetailEditor = New OutdoorDetailsEditor(OutdoorUnitSheet, Parameter.Settings, Parameter.Equipment)
        ' Only the connected-indoor sheet gets the CanOperationRow sheet type.
        ConnectedSheet.SheetType = St.UI.Forms.Control.SettingSheet.SheetTypes.CanOperationRow

    End Sub

    ''' <summary>
    ''' 機器情報を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadEquipmentInformation()

        ' Equipment information depends on the frequency and customer settings; AddOutdoor later
        ' reads _equipmentInfo to decide the high-efficiency flag.
        Dim infoManager As New Manager.EquipmentInformationManager
        _equipmentInfo = infoManager.GetInformation(Parameter.Settings.Frequency, Parameter.Settings.Customer)

    End Sub

    ''' <summary>
    ''' コントロールの状態を更新
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ChangeControlEnabled()

        '元に戻す、やり直し
        OperationUndoToolStripMenuItem.Enabled = CanUndo
        ' The toolbar buttons copy the menu items' state, so both always agree with CanUndo and
        ' CanRedo.
        UndoToolStripButton.Enabled = OperationUndoToolStripMenuItem.Enabled
        OperationRedoToolStripMenuItem.Enabled = CanRedo
        RedoToolStripButton.Enabled = OperationRedoToolStripMenuItem.Enabled

        ' Unit-related explorer items are refreshed on every control update.
        ChangeUnitControlEnabled()

    End Sub

    ''' <summary>
    ''' コントロールの状態を更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeUnitControlEnabled()

        '「機器」欄の状態を更新
        ChangeConnectableIndoorModel()
        ' These refreshes read the outdoor setting for CurrentOutdoorNo; the branch and
        ' field-supply checks use it directly, so a setting for that number must exist when they
        ' are called.
        ChangeConnectableBranchModel()
        ChangeConnectableFSUnitModel()

    End Sub

    ''' <summary>
    ''' 接続可能な室内機機種の状態を変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeConnectableIndoorModel()

        ' OutdoorDetails wraps the current outdoor setting and supplies the unit type, the phase
        ' system and the connectable-model check used for each item.
        Dim dets As New OutdoorDetails(Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo), Parameter.Settings, Parameter.Equipment)

        For Each uExItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In EquipmentExplorerBar.Groups("Indoor").Items

            ' Same two-digit key parsing as in Initialize.
            Dim modelType As ModelTypes = Int32.Parse(uExItem.Key.TakeRight(2), System.Globalization.CultureInfo.InvariantCulture)
            ' A model is enabled only when the equipment data has a selectable capacity for this
            ' unit type, model and phase system and the outdoor details also accept the model;
            ' either test failing disables the item.
            Dim isEnabled As Boolean = Parameter.Equipment.IsSelectableCapacity(New Integer() {dets.UnitType}, New Integer() {modelType}, dets.PhaseSystem)

            'セットクールユニットの設定を取得する
            isEnabled = isEnabled AndAlso dets.IsConnectableIndoorModel(modelType)


            uExItem.SetEnabled(isEnabled)

        Next

    End Sub

    ''' <summary>
    ''' 接続可能な分岐方式の状態を変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeConnectableBranchModel()

        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)

        For Each uExItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem In EquipmentExplorerBar.Groups("Branch").Items


            ' All branch items are disabled together while the outdoor unit is in branch-selection
            ' mode and enabled in any other mode.
            uExItem.SetEnabled(setting.IndoorSelectionMode <> IndoorSelectionMode.BranchSelection)

        Next

    End Sub


    ''' <summary>
    ''' 接続可能な現地調達品の状態を変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeConnectableFSUnitModel()

        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)
        ' Each field-supply item needs a mode other than branch selection and support from the
        ' unit type; FSUnit04 and FSUnit06 use the same multi-port test, so they are always
        ' enabled or disabled together.
        Dim unitType As UnitTypes = setting.UnitType

        'FSユニット（エコめがね）
        EquipmentExplorerBar.GetItemByKey("FSUnit01").SetEnabled(setting.IndoorSelectionMode <> IndoorSelectionMode.BranchSelection AndAlso unitType.IsConnectableFSUnit())
        'FSユニット（エアー調整弁）
        EquipmentExplorerBar.GetItemByKey("FSUnit04").SetEnabled(setting.IndoorSelectionMode <> IndoorSelectionMode.BranchSelection AndAlso unitType.IsConnectableMultiPortFSUnit())
        'FSユニット（エアー弁式膨張弁）
        EquipmentExplorerBar.GetItemByKey("FSUnit06").SetEnabled(setting.IndoorSelectionMode <> IndoorSelectionMode.BranchSelection AndAlso unitType.IsConnectableMultiPortFSUnit())
        'FSユニット(長配管)
        EquipmentExplorerBar.GetItemByKey("FSUnit01LongPipe").SetEnabled(setting.IndoorSelectionMode <> IndoorSelectionMode.BranchSelection AndAlso unitType.IsConnectableLongPipeFSUnit())

    End Sub

    ''' <summary>
    ''' 図面描画処理(継承先で実装)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DrawUnit()

        ' _isDrawing stays raised for the whole redraw and is lowered in Finally, so it is cleared
        ' even when drawing throws.
        Me._isDrawing = True

        Try
            ' Only the currently selected outdoor unit is drawn.
            Me._presenter.DrawUnit(CurrentOutdoorNo)

            'コントロールの有効無効を切り替え
            ChangeControlEnabled()

            'ユニットの設定を切り替えた
            ChangeUnitControlEnabled()
        Finally
            Me._isDrawing = False
        End Try

    End Sub

    ''' <summary>
    ''' 室外機の追加。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddOutdoor()

        ' A new outdoor setting is built with automatic capacity, capacity number 0 and a maximum
        ' selection rate of 100 before it is added.
        Dim setting As New OutdoorSetting

        ' GetNewUnitNo supplies the number, which also becomes CurrentOutdoorNo below.
        setting.No = Parameter.Settings.OutdoorSettings.GetNewUnitNo
        setting.UnitName = String.Empty
        setting.UnitType = CType(Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue), UnitTypes)
        setting.CapacityAuto = True
        setting.CapacityNo = 0
        setting.MaxSelectionRate = 100
        setting.WiringSystem = String.Empty
        ' The priority flag set next is True only when high efficiency is both default and in use
        ' and every bit of the unit type is contained in HighEfficiencyUnitType; for example, mask
        ' 0110 with type 0010 gives 0010 and passes, while type 1000 gives 0000 and fails.
        setting.UseHighHeatingMode = InitializeHelper.GetInitialHighHeating(Parameter.Settings, Parameter.Equipment)

        '高効率をつけるべきか調べる
        setting.PrioritySet =
            _equipmentInfo.DefaultHighEfficiency AndAlso
            _equipmentInfo.UseHighEfficiency AndAlso
            (_equipmentInfo.HighEfficiencyUnitType And setting.UnitType) = setting.UnitType

        ' FA intake defaults come from the temperature defaults that match the current settings,
        ' and their standard values are used.
        Dim defaultsFAIntake As DefaultsFAIntakeEntity = (New Manager.TemperatureDefaultsManager()).GetDefault(TemperatureSourceCondition.Create(Parameter.Settings)).FAIntake
        '冷房入口湿球温度
        setting.CoolingWetForFAIntake = defaultsFAIntake.CoolingWet.Standard
        '暖房入口乾球温度
        setting.HeatingDryForFAIntake = defaultsFAIntake.HeatingDry.Standard

        ' CurrentOutdoorNo switches before the setting is added, so the sheet refresh and the row
        ' lookup below both target the new unit.
        Me.CurrentOutdoorNo = setting.No

        Dim det As New OutdoorDetails(setting, Parameter.Settings, Parameter.Equipment)
        ' The selected capacity is updated through the details wrapper before the setting joins
        ' the collection.
        det.UpdateSelectedCapacity()

        Parameter.Settings.OutdoorSettings.Add(setting)

        ' After the list refresh, the row whose ID in column 0 equals the new unit number is found
        ' and selected.
        _outdoorListEditor.SetValue()

        Dim row As Integer = OutdoorSheet.GetIDRow(0, CurrentOutdoorNo)
        OutdoorSheet.SetSelectedRange(row, row)

    End Sub

    ''' <summary>
    ''' 室内機の追加
    ''' </summary>
    ''' <returns>室内機追加に成功したらTrue</returns>
    ''' <remarks></remarks>
    Private Function AddIndoor(ByVal destinationKey As String) As Boolean

        'モデルが選択されていない場合終了
        If _createIndoorNo = 0 Then Return False

        ' _createIndoorNo must be nonzero; it becomes the new setting's ModelID, and DropIndoor
        ' later looks the setting up by that same number.
        Dim setting As New IndoorSetting

        ' The indoor unit takes the type currently chosen in the combo box, while
        ' GetFirstCapacityRank reads the type from the current outdoor setting.
        setting.UnitType = CType(Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue), UnitTypes)
        setting.ModelID = _createIndoorNo
        setting.ModelType = _modelType

        setting.Name = String.Empty
        setting.Room = String.Empty
        setting.Floor = String.Empty
        setting.CapacityNo = 0
        setting.IsPmv = False

        '=================================================================================
        '   デフォルト値の設定
        '=================================================================================
        Dim defaults As TemperatureDefaultsEntity = (New Manager.TemperatureDefaultsManager()).GetDefault(TemperatureSourceCondition.Create(Parameter.Settings))

        '室内機の冷房室内吸込乾球温度
        If Parameter.Settings.OptionSetting.Condition.Indoor.CoolingDry.HasValue Then
            ' Each indoor condition below uses the option value when one is set and otherwise the
            ' standard default for the model.
            setting.CoolingDry = Parameter.Settings.OptionSetting.Condition.Indoor.CoolingDry.Value
        Else
            setting.CoolingDry = defaults.GetIndoorCoolingDryRange(setting.ModelType).Standard
        End If

        '室内機の冷房室内吸込湿球温度
        If Parameter.Settings.OptionSetting.Condition.Indoor.CoolingWet.HasValue Then
            ' A set cooling wet-bulb option is bounded by the model's minimum and by the
            ' operational limit for this unit type at the system cooling temperature, which must
            ' then have a value; for example, with bounds 14 and 24, an option of 26 becomes 24.
            setting.CoolingWet = DoubleExtensions.Saturate(Parameter.Settings.OptionSetting.Condition.Indoor.CoolingWet.Value, defaults.GetIndoorCoolingWetRange(setting.ModelType).Minimum, defaults.GetIndoorCoolingWetOperationalTemperature(setting.UnitType, Parameter.Settings.SystemSetting.CoolingTemperature.Value))
        Else
            setting.CoolingWet = defaults.GetIndoorCoolingWetRange(setting.ModelType).Standard
        End If

        '室内機の暖房室内吸込湿球温度
        If Parameter.Settings.OptionSetting.Condition.Indoor.HeatingWet.HasValue Then
            setting.HeatingWet = Parameter.Settings.OptionSetting.Condition.Indoor.HeatingWet.Value
        Else
            setting.HeatingWet = defaults.GetIndoorHeatingWetRange(setting.ModelType).Standard
        End If

        ' Humidity, fan speed and capacity-auto defaults come from DefaultManager, not from the
        ' temperature defaults.
        Dim defaultsEntity As DefaultsEntity = (New Manager.DefaultManager).GetDefault

        '湿度
        If Parameter.Settings.OptionSetting.Condition.Indoor.RoomHumidity.HasValue Then
            setting.RoomHumidity = Parameter.Settings.OptionSetting.Condition.Indoor.RoomHumidity.Value
        Else
            setting.RoomHumidity = defaultsEntity.RoomHumidity.Standard
        End If

        'ファンスピード
        If setting.ModelType = ModelTypes.ModelIF17 Then
            'IF-17の場合は自動を指定する
            setting.FanSpeed = 4
        ElseIf Parameter.Settings.OptionSetting.Condition.Indoor.FanSpeed.HasValue Then
            setting.FanSpeed = Parameter.Settings.OptionSetting.Condition.Indoor.FanSpeed.Value
        Else
            setting.FanSpeed = defaultsEntity.FanSpeed
        End If

        ' Both listed models always get CapacityAuto False, whatever the options or defaults say.
        If setting.ModelType = ModelTypes.ModelIF17 OrElse
           setting.ModelType = ModelTypes.ModelTICA2 Then
            '台数制御にチェックを付けてはいけない機種がある
            setting.CapacityAuto = False

        ElseIf Parameter.Settings.OptionSetting.Condition.Indoor.CapacityAuto.HasValue Then
            setting.CapacityAuto = Parameter.Settings.OptionSetting.Condition.Indoor.CapacityAuto.Value
        Else
            setting.CapacityAuto = defaultsEntity.IndoorCapacityAuto
        End If

        ' The remote controller number stays 0 unless an option is set and the equipment data
        ' returns a controller for this model and that option value.
        Dim r1No As Integer? = Nothing
        If Parameter.Settings.OptionSetting.Condition.Indoor.RemoteController.HasValue Then
            Dim rc As RemoteController = Parameter.Equipment.GetRemoteControl(Me._modelType, Parameter.Settings.OptionSetting.Condition.Indoor.RemoteController.Value)
            If Not rc Is Nothing Then
                r1No = rc.No
            End If
        End If

        If Not r1No.HasValue Then
            r1No = 0
        End If
        setting.RemoteControl1No = r1No.Value

        '=================================================================================

        setting.CapacityNo = GetFirstCapacityRank(_modelType, destinationKey)

        ' Integer.MinValue from GetFirstCapacityRank means that no capacity fits, so the unit is
        ' not added.
        If setting.CapacityNo = Integer.MinValue Then
            Return False
        End If

        ' For models with automatic panel choice, only the first ceiling panel returned for the
        ' capacity name is applied; if none is returned, the panel is left as it was.
        If defaultsEntity.IsCeilingPanelAutoSelectType(Me._modelType) Then
            Dim det As New IndoorDetails(setting, Parameter.Settings, Parameter.Equipment)
            Dim accessoryManager As New Manager.OptionalAccessoryManager()
            For Each cp As OptionalAccessoryEntity In accessoryManager.GetAccessories(Me._modelType, OptionalAccessory.CeilingPanel, det.CapacityName)
                det.CeilingPanel = cp.AccessoryName
                Exit For
            Next
        End If

        '追加する位置に子室内機がある場合は、ヤグラの子室内機として移動
        Dim item As DrawItemEntity = _designManager.GetDrawItem(CurrentOutdoorNo, destinationKey)
        ' If the drop target already holds an indoor unit, that unit is removed from the zone
        ' settings and from the current outdoor unit's connected list before the new one is added.
        If item IsNot Nothing AndAlso item.Type = DataType.Indoor Then
            Dim childIndoor As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(item.No)
            Parameter.Settings.ZoneSetting.Remove(childIndoor)
            Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo).ConnectedIndoor.Remove(childIndoor.No)
        End If

        ' Every early return comes before this point, so a failed add leaves ZoneSetting
        ' unchanged.
        Parameter.Settings.ZoneSetting.Add(setting)

        Return True

    End Function

    ''' <summary>
    ''' 室外機の変更
    ''' </summary>
    ''' <returns>室外機の情報を変更したらTrue</returns>
    ''' <remarks></remarks>
    Private Function ChangeOutdoor() As Boolean

        '選択できない室外機と接続している場合、問い合わせを行う
        Select Case ChangeSelectionModeIfDisabled()

            '仮接続のもと変更する場合（変更も仮接続も行わない）
            Case ChangeResult.Reset

                ' A Reset result from the mode check stops here and reports that nothing changed.
                Return False

                '仮接続の下変更する場合（変更は行かわれなかったが仮接続は行われた）
                '（仮接続中に室外機を変更することは禁止なので室外機変更は行わない）
            Case ChangeResult.ReConnect

                ' After a ReConnect result, the type change runs without the confirmation
                ' callbacks.
                Return ChangeOutdoorUnitType(False)

                '変更も仮接続も行われなかった場合
            Case Else

                ' Any other result, including None, changes the type with the confirmation prompts
                ' enabled.
                Return ChangeOutdoorUnitType(True)

        End Select

    End Function

    ''' <summary>
    ''' 室外機が接続可能なものでない場合、分岐方式をリセットする
    ''' </summary>
    ''' <remarks>リセットの有無を返す</remarks>
    Private Function ChangeSelectionModeIfDisabled() As ChangeResult

        '室外機が異なる場合
        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)
        ' When the current mode is not None and the new type cannot use it, an
        ' IndoorSelectionChanger resets the mode to None, asking the user first before
        ' disconnecting, and its result decides the path taken in ChangeOutdoor.
        Dim u As UnitTypes = CType(Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue), UnitTypes)

        'ユニットを跨いでいる場合でも分岐方式を使用できる場合なにもしない
        'また、そもそも分岐方式でない場合故障修復後、分岐方式の機種の室外機に変更することはできないのでチェックは不要
        If Not setting.IndoorSelectionMode = IndoorSelectionMode.None AndAlso
           Not Parameter.Equipment.IndoorSelectionModeEnabled(u, setting.IndoorSelectionMode) Then

            'ユニットを跨いでいて変更できない場合リセットをかけないと
            '機種が特定できないので、リセットをかける
            Return New IndoorSelectionChanger(Parameter.Settings, Parameter.Equipment, MessageManager) With {
                    .ConfirmDisconnect = Function() MessageManager.Show(510, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                }.Change(setting, Midarel.IndoorSelectionMode.None)


        Else

            ' None is returned when the mode is already None or the new type still supports it.
            Return ChangeResult.None

        End If

    End Function

    ''' <summary>
    ''' 室外機の機種を変更
    ''' </summary>
    ''' <param name="confirmEnabled">ユーザー確認を許容する場合はTrue</param>
    ''' <returns>機種が変わった</returns>
    ''' <remarks></remarks>
    Private Function ChangeOutdoorUnitType(ByVal confirmEnabled As Boolean) As Boolean

        'モデルが異なる場合
        Dim typeChanger As New Connects.OutdoorTypeChanger(Parameter.Settings, Parameter.Equipment, MessageManager)

        ' The confirmation callbacks are set only when confirmEnabled is True; otherwise the type
        ' changer runs with them left unset.
        If confirmEnabled Then
            ' The removal prompt joins two stored messages with a line break and uses this
            ' window's title as its caption.
            typeChanger.ConfirmRemoveAction = Function() MessageBox.Show(String.Format("{0}{1}{2}", MessageManager.GetMessage(613), vbCrLf, MessageManager.GetMessage(612)), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            typeChanger.ConfirmPipeLengthReset = Function() MessageManager.Show(819, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        ' The changer gets an action that resets a details object to automatic capacity with
        ' capacity number 0.
        typeChanger.InitializeAction = Sub(detail As OutdoorDetails)
                                   detail.CapacityAuto = True
                                   detail.CapacityNo = 0
                               End Sub
        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)
        Dim u As UnitTypes = CType(Convert.ToInt32(OutdoorTypeToolStripComboBox.SelectedValue), UnitTypes)

        ' Change returns True only when the type changed; then the connected list is rebuilt for
        ' the current outdoor unit.
        Dim result As Boolean = typeChanger.Change(setting, u)

        If result Then
            'シートを再設定
            _connectedListEditor.SetListConnected(Me.CurrentOutdoorNo)
        End If

        Return result

    End Function
#End Region


    ''' <summary>
    ''' ドロップされた際の処理
    ''' </summary>
    ''' <param name="destinationKey"></param>
    ''' <param name="drop"></param>
    ''' <param name="dropPoint"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub DropIndoor(ByVal destinationKey As String, ByVal drop As String(), ByVal dropPoint As System.Drawing.Point)

        '状態記録
        Dim ss As New Memento.StateSolver(Of Memento.ViewState)(New Memento.ViewState(Parameter.Settings) With {.IsOptionRestore = True})
        ' The settings are snapshotted first so that each failure below can roll back with
        ' ss.Undo; option values are included in the restore.
        ss.Store()

        '新規追加時
        If _modelType <> ModelTypes.None Then

            'モデルが選択されていない場合終了
            If Not AddIndoor(destinationKey) Then
                ' Returning without Undo is enough here, because AddIndoor changes nothing in the
                ' settings before it returns False.
                Return
            End If

            '配管を作成する
            If Not SetChildIndoorItem(_createIndoorNo, True) Then

                ' If the child item cannot be set for the new unit, the snapshot is restored,
                ' which also removes the unit added above.
                ss.Undo()
                Return

            End If

            ' _modelType is cleared after a successful add, so a later drop skips the add and
            ' works with the existing unit numbered _createIndoorNo.
            _modelType = ModelTypes.None

        End If

        '先頭ジョイント以外のパラメータがあることを確認
        Dim childIndoor As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(_createIndoorNo)
        ' A unit that cannot become first may not be dropped on a key starting with J or F; such a
        ' drop is rolled back.
        If Not New IndoorDetails(childIndoor, Parameter.Settings, Parameter.Equipment).CanBecomeFirst Then
            If destinationKey.StartsWith("J") OrElse _
                      destinationKey.StartsWith("F") Then
                ss.Undo()
                Return
            End If
        End If

        '「D102」の場合は一旦接続先を確認しない
        If Not destinationKey.StartsWith("D") Then

            '接続確認(接続する場合はYES)
            If MessageManager.Show(802, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

                ' Keys starting with D skip this confirmation; for other keys a No answer rolls
                ' the drop back.
                ss.Undo()
                Return

            End If

        End If

        'ドロップ処理を行う
        Dim result As Boolean = New Midarel.St.Calculater.ConnectingChecker(Parameter.Settings, Parameter.Equipment,
            Function() _designManager.ConvertTo(New ConvertInfo(DataType.Indoor, _createIndoorNo), Me.CurrentOutdoorNo, destinationKey),
            Function()
                ' The checker is given the conversion of the indoor unit onto destinationKey under
                ' the current outdoor unit; on the success path the window redraws and stores
                ' state, then returns True.
                DrawUnit()
                StoreState()
                Return True
            End Function,
            Function()
                ' On the failure path the presenter rebuilds the current outdoor unit's drawing
                ' and False is returned.
                _presenter.Rebuild(Me.CurrentOutdoorNo)
                Return False
            End Function).CheckAndUpdate()

        'ドロップと台数チェックに成功しない限りは移動完了とはしない。
        If Not result Then
            ' A False result shows an error and restores the snapshot, returning the settings to
            ' their state before the drop.
            MessageManager.Show(801, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ss.Undo()
            Return
        End If

        ' The window is marked unsaved only after a complete drop.
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="modelID">対象のモデルID</param>
    ''' <remarks>適当な場合FALSE</remarks>
    Private Function DeleteIndoor(ByVal modelID As Integer) As Boolean

        ' Number 0 means no unit, so nothing is deleted.
        If modelID = 0 Then
            Return False
        End If

        Dim result As Boolean = False

        '子室内機のIDを取得
        Dim setting As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(modelID)

        'ゾーンがあれば、削除
        If Not setting Is Nothing Then

            '子機が存在する場合、削除対象に設定
            result = SetChildIndoorItem(modelID, False)

            ' The zone entry is removed after SetChildIndoorItem, and the returned result comes
            ' only from that call; with no setting found, the result stays False.
            Parameter.Settings.ZoneSetting.Remove(setting)

        End If

        '削除したゾーン番号を選択する
        _createIndoorNo = 0
        ' _createIndoorNo is reset and the indoor lists are refreshed whether or not a setting was
        ' found.
        SetIndoorLists()

        Return result

    End Function

    ''' <summary>
    ''' ジョイント削除処理
    ''' </summary>
    ''' <param name="no">対象のユニットNo</param>
    ''' <remarks>適当な場合FALSE</remarks>
    Private Function DeleteJoint(ByVal no As Integer) As Boolean

        If no = 0 Then
            Return False
        End If

        Dim setting As JointSetting = Parameter.Settings.JointSettings.GetJointSetting(no)
        Dim det As New JointDetails(setting, Parameter.Settings, Parameter.Equipment)
        ' Children are fetched before the joint is removed and each is deleted by its type,
        ' recursing through nested joints and field-supply units; children of any other type are
        ' not deleted.
        Dim childUnits As IUnit() = (New Controller.MapRepository(Parameter.Settings, Parameter.Equipment)).GetChildren(det, False)

        For Each unit As IUnit In childUnits

            Select Case unit.UnitDataType

                Case DataType.Joint
                    DeleteJoint(unit.No)

                Case DataType.FSUnitNew
                    DeleteFSUnit(unit.No)

                Case DataType.Indoor
                    DeleteIndoor(unit.No)

                Case DataType.Dummy
                    DeleteDummy(unit.No)

            End Select

        Next

        ' The joint itself is removed last, and True is returned even if a child deletion returned
        ' False.
        Parameter.Settings.JointSettings.Remove(setting)

        Return True

    End Function

    ''' <summary>
    ''' 現地調達品削除処理
    ''' </summary>
    ''' <param name="no">対象のユニットNo</param>
    ''' <remarks>適当な場合FALSE</remarks>
    Private Function DeleteFSUnit(ByVal no As Integer) As Boolean

        If no = 0 Then
            Return False
        End If

        Dim setting As FSUnitSetting = Parameter.Settings.FSUnitSettings.GetFSUnitSetting(no)
        Dim det As New FSUnitDetails(setting, Parameter.Settings, Parameter.Equipment)
        ' Same child walk as DeleteJoint, driven by the field-supply unit's details.
        Dim childUnits As IUnit() = (New Controller.MapRepository(Parameter.Settings, Parameter.Equipment)).GetChildren(det, False)

        For Each unit As IUnit In childUnits

            Select Case unit.UnitDataType

                Case DataType.Joint
                    DeleteJoint(unit.No)

                Case DataType.FSUnitNew
                    DeleteFSUnit(unit.No)

                Case DataType.Indoor
                    DeleteIndoor(unit.No)

                Case DataType.Dummy
                    DeleteDummy(unit.No)

            End Select

        Next

        ' The field-supply unit is removed only after all its children, and the method returns
        ' True regardless of the child results.
        Parameter.Settings.FSUnitSettings.Remove(setting)

        Return True

    End Function

    ''' <summary>
    ''' ダミー削除処理
    ''' </summary>
    ''' <param name="no">対象のユニットNo</param>
    ''' <remarks>適当な場合FALSE</remarks>
    Private Function DeleteDummy(ByVal no As Integer) As Boolean

        If no = 0 Then
            Return False
        End If

        Dim dummy As DummyEntity = Parameter.Settings.DummyCollection.GetDummy(no)

        ' The dummy found by number is removed from the collection, and it has no children to
        ' walk.
        Parameter.Settings.DummyCollection.Remove(dummy)

        Return True

    End Function

#Region "判定メソッド"

    ''' <summary>
    ''' 室内機コピー時、既存室内機を追加した際に問題がないか確認する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckCopyIndoor(sourceKey As String) As Boolean

        ' Copying is allowed only when the active row of the outdoor sheet is tagged with an
        ' OutdoorSetting; that setting is then passed to the presenter.
        If Not TypeOf Me.OutdoorSheet.Rows(Me.OutdoorSheet.ActivePosition.Row).Tag Is OutdoorSetting Then
            Return False
        End If

        Dim unitKey As OutdoorSetting = DirectCast(Me.OutdoorSheet.Rows(Me.OutdoorSheet.ActivePosition.Row).Tag, OutdoorSetting)

        'プレゼンターに移譲
        Return Me._presenter.CheckCopyIndoor(sourceKey, unitKey)

    End Function

    ''' <summary>
    ''' 室外機の能力を超過していないか確認
    ''' </summary>
    ''' <param name="unitNo"></param>
    ''' <param name="indoorNo">追加する室内機の番号</param>
    ''' <param name="isAdd">追加する場合はTrue</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckOutdoorCapacity(unitNo As Integer, indoorNo As Integer, isAdd As Boolean) As Boolean
        ' Both overloads pass straight to the presenter; this one checks a single indoor unit
        ' number and the other a sequence of numbers.
        Return Me._presenter.CheckOutdoorCapacity(unitNo, indoorNo, isAdd)
    End Function

    ''' <summary>
    ''' 室外機の能力を超過していないか確認
    ''' </summary>
    ''' <param name="unitNo"></param>
    ''' <param name="indoorNo"></param>
    ''' <param name="isAdd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckOutdoorCapacity(unitNo As Integer, indoorNo As IEnumerable(Of Integer), isAdd As Boolean) As Boolean

        Return Me._presenter.CheckOutdoorCapacity(unitNo, indoorNo, isAdd)

    End Function

#End Region

    ''' <summary>
    ''' Returns the capacity number for a new indoor unit of the given model under the current
    ''' outdoor unit's type, or Integer.MinValue when none fits.
    ''' </summary>
    Private Function GetFirstCapacityRank(modelNo As Integer, destinationKey As String) As Integer


        Dim setting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)
        Dim capacityList = Parameter.Equipment.GetIndoorCapacityCollection(setting.UnitType, modelNo)

        ' An empty capacity list gives Integer.MinValue, which AddIndoor treats as a failure.
        If capacityList.Count = 0 Then
            Return Integer.MinValue
        End If

        ' Capacities are sorted by development number, so the picks below follow that order.
        capacityList.SortByDevelopmentNo()

        'DXIF-RAに特殊対応
        If modelNo = Midarel.ModelTypes.ModelDxIFRA Then

            Dim draw As DrawItemEntity = Me._designManager.GetDrawItem(Me.CurrentOutdoorNo, destinationKey)

            ' For the RA model dropped under a joint, the null-conditional operators skip this
            ' branch when the item or its parent is missing; otherwise the first sorted capacity
            ' within the unit type's boundary range is used, and Integer.MinValue results when the
            ' boundary has no value or no capacity matches.
            If draw?.Parent?.Type = DataType.Joint Then

                Return (New Manager.AllowableManager).GetBoundaryDxIFRACapacityOneByOne(setting.UnitType) _
                    .Bind(Function(capa) Maybe.Just(capacityList.FirstOrDefault(Function(item) item.IsInSpecifiedRange(capa)))) _
                    .Match(Function(capacity) If(capacity IsNot Nothing, capacity.No, Integer.MinValue), Function() Integer.MinValue)

            End If

        End If

        ' All other cases take the first capacity after sorting.
        Return capacityList(0).No

    End Function

End Class
