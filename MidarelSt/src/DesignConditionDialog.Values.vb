' Loads one design-condition option into the dialog's controls, checks the user's input, and
' writes the values back. InitializeConditionSetting fills each control from _selectedOption and
' falls back to the manager defaults for any value the option leaves empty; Check runs before
' SetValues, which then copies the controls back into the option. Whether Parameter.Settings is
' Nothing decides the mode throughout: with no Settings the dialog edits the option itself, and
' with Settings it applies the option to that project. The temperature routines rescale the
' temperature up-downs between units and reset their limits from the defaults for the new unit.
Imports VALRIVIA.Framework.Globalization
Imports Midarel.Common.Util
Imports Midarel.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.TemperatureUnitExtensions

Partial Public Class DesignConditionDialog
    Inherits BaseWindow

#Region "初期化処理"
    ''' <summary>
    ''' 設定条件情報初期化
    ''' </summary>
    Private Sub InitializeConditionSetting()
        Dim temperatureDefault As TemperatureDefaultsEntity
        ' Indoor default ranges are fetched in the selected option's temperature unit, so the
        ' Standard values below need no conversion. Without project Settings the professional-mode
        ' flag passed is False.
        temperatureDefault = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, _selectedOption.View.TemperatureUnit, If(Parameter.Settings IsNot Nothing, Parameter.Settings.IsProfessionalMode(), False)))

        '室内設定
        If _selectedOption.Condition.Indoor.CoolingDry.HasValue Then
            IndoorCoolingDryNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Indoor.CoolingDry)
        Else
            ' Used only when the option has no stored value: the all-indoor-model cooling dry
            ' range supplies the Standard value in its place.
            IndoorCoolingDryNumericUpDown.Value = Convert.ToDecimal(temperatureDefault.GetAllIndoorModelCoolingDryRange().Standard)
        End If
        ' Stores the value the dialog opened with, whether it came from the option or the default.
        ' HeatingWet gets no such field in this method.
        _indoorCoolingDryDefinition = IndoorCoolingDryNumericUpDown.Value
        If _selectedOption.Condition.Indoor.CoolingWet.HasValue Then
            IndoorCoolingWetNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Indoor.CoolingWet)
        Else
            IndoorCoolingWetNumericUpDown.Value = Convert.ToDecimal(temperatureDefault.GetAllIndoorModelCoolingWetRange().Standard)
        End If
        _indoorCoolingWetDefinition = IndoorCoolingWetNumericUpDown.Value
        If _selectedOption.Condition.Indoor.HeatingWet.HasValue Then
            IndoorHeatingWetNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Indoor.HeatingWet)
        Else
            IndoorHeatingWetNumericUpDown.Value = Convert.ToDecimal(temperatureDefault.GetAllIndoorModelHeatingWetRange().Standard)
        End If

        ' Holds the common non-temperature defaults: humidity range, fan speed and its factors,
        ' capacity auto, and the remote controller list.
        Dim commonDefault As DefaultsEntity = (New DefaultManager).GetDefault()
        '室内湿度
        RoomHumidityNumericUpDown.Maximum = Convert.ToDecimal(commonDefault.RoomHumidity().Maximum)
        RoomHumidityNumericUpDown.Minimum = Convert.ToDecimal(commonDefault.RoomHumidity().Minimum)

        If _selectedOption.Condition.Indoor.RoomHumidity.HasValue Then
            RoomHumidityNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Indoor.RoomHumidity)
        Else
            RoomHumidityNumericUpDown.Value = Convert.ToDecimal(commonDefault.RoomHumidity().Standard)
        End If
        _roomHumidityDefinition = RoomHumidityNumericUpDown.Value

        '風速設定
        If _selectedOption.Condition.Indoor.FanSpeed.HasValue Then
            ' SelectedValue picks the entry whose value member equals the stored fan speed; a
            ' value with no matching entry selects nothing.
            FanSpeedComboBox.SelectedValue = _selectedOption.Condition.Indoor.FanSpeed.Value
        Else
            FanSpeedComboBox.SelectedValue = Convert.ToInt32(commonDefault.FanSpeed)
        End If
        ''風量設定
        Dim speedFactor As Midarel.Entity.FanSpeedFactor = _selectedOption.Condition.Indoor.FanSpeedFactor
        ' Each of the six high, medium and low rated and sensible factors falls back on its own,
        ' so an option can mix stored and default factors.
        If speedFactor.HighRated.HasValue Then
            FanSpeedFactorHighRatedNumericUpDown.Value = Convert.ToDecimal(speedFactor.HighRated)
        Else
            FanSpeedFactorHighRatedNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.HighRated)
        End If
        If speedFactor.HighSensible.HasValue Then
            FanSpeedFactorHighSensibleNumericUpDown.Value = Convert.ToDecimal(speedFactor.HighSensible)
        Else
            FanSpeedFactorHighSensibleNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.HighSensible)
        End If
        If speedFactor.MediumRated.HasValue Then
            FanSpeedFactorMediumRatedNumericUpDown.Value = Convert.ToDecimal(speedFactor.MediumRated)
        Else
            FanSpeedFactorMediumRatedNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.MediumRated)
        End If
        If speedFactor.MediumSensible.HasValue Then
            FanSpeedFactorMediumSensibleNumericUpDown.Value = Convert.ToDecimal(speedFactor.MediumSensible)
        Else
            FanSpeedFactorMediumSensibleNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.MediumSensible)
        End If
        If speedFactor.LowRated.HasValue Then
            FanSpeedFactorLowRatedNumericUpDown.Value = Convert.ToDecimal(speedFactor.LowRated)
        Else
            FanSpeedFactorLowRatedNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.LowRated)
        End If
        If speedFactor.LowSensible.HasValue Then
            FanSpeedFactorLowSensibleNumericUpDown.Value = Convert.ToDecimal(speedFactor.LowSensible)
        Else
            FanSpeedFactorLowSensibleNumericUpDown.Value = Convert.ToDecimal(commonDefault.FanSpeedFactor.LowSensible)
        End If
        '馬力自動判断
        If _selectedOption.Condition.Indoor.CapacityAuto.HasValue Then
            CapacityAutoCheckBox.Checked = _selectedOption.Condition.Indoor.CapacityAuto.Value
        Else
            ' The default capacity-auto state applies only when the option has no stored value.
            ' Whether the box can be changed is decided separately, near the end of this method.
            CapacityAutoCheckBox.Checked = commonDefault.IndoorCapacityAuto
        End If

        'リモコン
        CreateRemoteComboBoxItem(commonDefault)
        ' The list must be built first, or no entry would exist for SelectedValue to match. An
        ' option without a stored remote selects the entry whose value is 0.
        If _selectedOption.Condition.Indoor.RemoteController.HasValue Then
            RemoteControllerComboBox.SelectedValue = _selectedOption.Condition.Indoor.RemoteController.Value
        Else
            RemoteControllerComboBox.SelectedValue = 0
        End If

        '室外設定
        Dim outdoorDefaultEntity As DefaultsOutdoorEntity
        ' The outdoor ranges use the project's frequency and customer, while the indoor ranges
        ' above used the equipment's. Both calls pass the selected option's unit.
        outdoorDefaultEntity = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Project.Frequency, Parameter.Project.Customer, Parameter.Project.Vendor, _selectedOption.View.TemperatureUnit, If(Parameter.Settings IsNot Nothing, Parameter.Settings.IsProfessionalMode(), False))).Outdoor
        ' The outdoor temperatures come from the option that GetOptionSettingOrDefault returns for
        ' an empty name, not from _selectedOption. The same outdoor values therefore appear
        ' whichever option is selected.
        Dim masterOption As OptionEntity = Parameter.GetOptionSettingOrDefault("")
        If masterOption.Condition.Outdoor.CoolingDry.HasValue Then
            ' The stored value is passed through Saturate against the outdoor cooling range before
            ' it is assigned. Any unit conversion happens afterwards, in the step below.
            OutdoorCoolingNumericUpDown.Value = Common.Util.NumberUtils.Saturate(Convert.ToDecimal(masterOption.Condition.Outdoor.CoolingDry.Value), outdoorDefaultEntity.Cooling.Minimum, outdoorDefaultEntity.Cooling.Maximum)
        Else
            OutdoorCoolingNumericUpDown.Value = outdoorDefaultEntity.Cooling.Standard
        End If
        If masterOption.Condition.Outdoor.HeatingWet.HasValue Then
            OutdoorHeatingNumericUpDown.Value = Common.Util.NumberUtils.Saturate(Convert.ToDecimal(masterOption.Condition.Outdoor.HeatingWet.Value), outdoorDefaultEntity.Heating.Minimum, outdoorDefaultEntity.Heating.Maximum)
        Else
            OutdoorHeatingNumericUpDown.Value = outdoorDefaultEntity.Heating.Standard
        End If

        '単位変換(エラーが発生する場合オプション設定ダイアログの温度単位と現在の温度単位から変換をかける)
        If masterOption.View.TemperatureUnit <> _selectedOption.View.TemperatureUnit Then
            ' The master option's stored outdoor values are in its own unit. They are converted
            ' into the selected option's unit here, and the up-down limits are reset for that
            ' unit.
            ConvertOutdoorUpdownTemperature(masterOption.View.TemperatureUnit.ToConvertUtilsUnit(), _selectedOption.View.TemperatureUnit.ToConvertUtilsUnit(), _selectedOption.View.TemperatureUnit)
        End If

        'オプション設定状態
        OutdoorCoolingNumericUpDown.Enabled = IsChangeableOutdoorSetting() AndAlso _selectedOption.Name() = "Default"
        ' Heating follows the cooling field's enabled state. Both are editable only when no
        ' project Settings exist and the option is named "Default".
        OutdoorHeatingNumericUpDown.Enabled = OutdoorCoolingNumericUpDown.Enabled
        ' The set-all-units button is the inverse of the outdoor fields: it is enabled exactly
        ' when they are locked.
        SetAllUnitsButton.Enabled = Not OutdoorCoolingNumericUpDown.Enabled

        '馬力自動判断設定状態
        CapacityAutoCheckBox.Enabled = IsChangeableConditionCapacityAuto()
        Dim vendorInfo As VendorInformation
        ' The vendor information decides which building-multi options are shown. The checkbox
        ' values below are loaded even for controls that stay hidden.
        vendorInfo = (New VendorInformationManager).GetInformation(Parameter.Project.Vendor)
        'ビル用マルチ時ビル用マルチタブの処理を行う
        UseBuildingDiversityCheckBox.Visible = vendorInfo.UseBuildingDiversity
        BuildingDiversityNumericUpDown.Visible = vendorInfo.UseBuildingDiversity
        ' Load sharing visibility depends on its own vendor flag, separate from the building
        ' diversity flag.
        OutdoorCapacityLoadSelectionCheckBox.Visible = vendorInfo.UseLoadSharing

        UseBuildingDiversityCheckBox.Checked = _selectedOption.Condition.UseBuildingDiversity
        BuildingDiversityNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.BuildingDiversityRate)
        ' This initial state is what Check later compares with the checkbox to decide whether to
        ' show message 1104.
        OutdoorCapacityLoadSelectionCheckBox.Checked = _selectedOption.Condition.UseLoadSharing
        ' The handler is called directly because setting Checked raises CheckedChanged only when
        ' the value changes. Calling it here applies whatever it derives from the checkbox to the
        ' initial state as well.
        UseBuildingDiversityCheckBox_CheckedChanged(Me, EventArgs.Empty)

        ' The over-capacity option is shown only in secret mode, and only when the project's
        ' horsepower check is off.
        PermitOverCapacitySelectionCheckBox.Visible = Parameter.IsSecretMode AndAlso (Not Parameter.Project.OptionEntity.Specify.HorsepowerCheck)
        PermitOverCapacitySelectionCheckBox.Checked = _selectedOption.Condition.PermitOverCapacitySelection

        '高暖房モードの選択項目の構築
        UseHighHeatingModeCheckBox.Visible = vendorInfo.UseHighHeatingMode
        UseHighHeatingModeCheckBox.Checked = _selectedOption.Condition.Outdoor.UseHighHeatingMode

        '汎用運転モード
        UseHighCapacityModeCheckBox.Checked = _selectedOption.Condition.UseHighCapacityMode
        ' The whole capacity-mode group is hidden when the vendor does not use it, but the
        ' checkbox inside still gets the option's value.
        CapacityModeSelectionGroupBox.Visible = vendorInfo.UseHighCapacityMode

        '高度 
        AltitudeOutdoorCoolingNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Altitude.OutdoorCooling)
        ' The altitudes are converted straight from the option, with no default fallback, unlike
        ' the temperatures above.
        AltitudeOutdoorHeatingNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Altitude.OutdoorHeating)
        AltitudeIndoorCoolingNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Altitude.IndoorCooling)
        AltitudeIndoorHeatingNumericUpDown.Value = Convert.ToDecimal(_selectedOption.Condition.Altitude.IndoorHeating)
    End Sub

    '''<summary>リモコン選択のデータを作成します</summary>
    Private Sub CreateRemoteComboBoxItem(ByVal commonDefault As DefaultsEntity)
        ' The current DataSource is reused as the base list, so any entries it already holds stay
        ' ahead of the remotes added below. The cast requires it to be a List of ResourceItem.
        Dim items As List(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem) = DirectCast(RemoteControllerComboBox.DataSource, List(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem))
        ' Detaching the source before appending means the reassignment below rebinds the combo box
        ' to the grown list.
        RemoteControllerComboBox.DataSource = Nothing
        ' The option's current remote number is passed in as well as the equipment, so the default
        ' list can depend on it.
        Dim defaultRemoteControllers = commonDefault.GetDefaultRemoteController(Parameter.Equipment(), _selectedOption.Condition.Indoor.RemoteController)
        Dim remotesResourceItem As VALRIVIA.Framework.Globalization.Localizer.ResourceItem() = _
            (From remote As RemoteController In defaultRemoteControllers
            Select New VALRIVIA.Framework.Globalization.Localizer.ResourceItem() With {.Content = remote.Name, .Value = remote.No}).ToArray()
        items.AddRange(remotesResourceItem)
        RemoteControllerComboBox.DataSource = items
        RemoteControllerComboBox.DisplayMember = "Content"
        RemoteControllerComboBox.ValueMember = "Value"
    End Sub

    ''' <summary>
    ''' オプション設定が変更可能か？
    ''' </summary>
    Private Function IsChangeableOptionSetting() As Boolean
        ' True only in master editing, when no project Settings are attached.
        Return Parameter.Settings Is Nothing
    End Function

    ''' <summary>
    ''' 室外設定を変更可能な状態か？
    ''' </summary>
    Private Function IsChangeableOutdoorSetting() As Boolean
        ' Uses the same test as IsChangeableOptionSetting, so outdoor editing is possible only in
        ' master mode.
        Return Parameter.Settings Is Nothing
    End Function

    ''' <summary>
    ''' 設定条件の馬力自動判断が変更可能な状態か(システム設定がコンデンサユニットと一体型ではない場合)
    ''' </summary>
    Private Function IsChangeableConditionCapacityAuto() As Boolean
        ' Capacity auto is changeable in master mode, and in project mode unless the system
        ' selection is the integrated air conditioner.
        Return Parameter.Settings Is Nothing OrElse Parameter.Settings.SystemSetting.SystemSelection <> SystemSelection.Integrated_air_conditioner
    End Function

    ''' <summary>
    ''' オプション設定が参照されているか？
    ''' </summary>
    Private Function IsReferenced(ByVal targetOption As OptionEntity) As Boolean
        ' Only history files that still exist are read. Because Select is lazy, Any stops reading
        ' files at the first settings whose option Guid matches.
        Return Parameter.Project.HistoryCollection.Where(Function(h) IO.File.Exists(h.FilePath)).Select(Function(h) New SettingManager().Read(h.FilePath)).Any(Function(s) s.OptionSetting.Guid = targetOption.Guid)
    End Function

#End Region

#Region "コントロールの状態設定"
    ''' <summary>
    ''' コントロールの状態設定
    ''' </summary>
    Private Sub ChangeControlEnabled()
        ' The first entry (index 0) can never be deleted; the menu item and the toolbar button
        ' share one state.
        OperationDeleteToolStripMenuItem.Enabled = NameToolStripComboBox.SelectedIndex <> 0
        DeleteToolStripButton.Enabled = OperationDeleteToolStripMenuItem.Enabled
    End Sub

    ''' <summary>
    ''' コンボボックスのドロップダウンリストスタイル設定(デフォルトは選択のみ。それ以外はテキスト入力可。)
    ''' </summary>
    Private Sub ChangeDropDownStyle()
        ' Free-text editing is allowed only in master mode and only for entries other than index
        ' 0; otherwise the box is selection-only.
        NameToolStripComboBox.DropDownStyle = If(NameToolStripComboBox.SelectedIndex <> 0 AndAlso IsChangeableOptionSetting(), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub

#End Region

#Region "値のセット"

    ''' <summary>
    ''' 画面チェック
    ''' </summary>
    Private Function Check(ByVal defaultConditionCheck As Boolean) As Boolean
        ' In project mode the name checks are skipped and the piping-length check runs instead.
        If Parameter.Settings IsNot Nothing Then
            '冷媒配管長判定
            Dim cloneSetting As Settings = Parameter.Settings.Clone()
            ' A cloned Settings with a cloned condition is checked, so CheckAndUpdate works on
            ' copies and not on the project's live objects.
            cloneSetting.Condition = _selectedOption.Condition.Clone()
            If (New ConnectingChecker(cloneSetting, Parameter.Equipment(), _
                Function() True, _
                Function() True, _
                Function() False).CheckAndUpdate() = False) Then
                Return False
            End If
        Else
            ' An index of -1 means the typed text matches no existing entry, so it is treated as a
            ' new option name.
            If NameToolStripComboBox.SelectedIndex = -1 Then
                '名前未入力
                If String.IsNullOrEmpty(NameToolStripComboBox.Text()) Then
                    MessageManager.Show(3705, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                '名前重複チェック
                If Parameter.Project.OptionCollection.Any(Function(o) o.Name = NameToolStripComboBox.Text()) Then
                    MessageManager.Show(3704, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        End If

        ' Message 1104 appears only when load sharing was off in the option and the user has now
        ' turned it on. It is only informational, and Check still returns True.
        If _selectedOption.Condition.UseLoadSharing = False Then
            If (OutdoorCapacityLoadSelectionCheckBox.Checked = True) Then
                MessageManager.Show(1104, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 選択されたオプションに設定値をセット
    ''' </summary>
    ''' <param name="defaultConditionSet">デフォルト設定条件を選択したか？</param>
    Private Sub SetValues(ByVal defaultConditionSet As Boolean)
        ' Master mode edits the option object itself, while project mode applies the option to
        ' Parameter.Settings.
        If Me.IsChangeableOptionSetting() Then
            'マスター設定の場合
            SetMasterSetting()
        Else
            'プロジェクト設定の場合
            SetProjectSetting(defaultConditionSet)
        End If

        ' The success callback runs before IsSaved and _isChanged are set, so code it calls still
        ' sees the earlier values.
        InvokeSuccessAction()
        IsSaved = True

        _isChanged = True
    End Sub

    ''' <summary>
    ''' マスター設定をセット
    ''' </summary>
    Private Sub SetMasterSetting()
        ' An existing entry keeps its name; only a new entry, at index -1, takes the typed text.
        If NameToolStripComboBox.SelectedIndex = -1 Then
            '新規作成の場合
            _selectedOption.Name = NameToolStripComboBox.Text()
        End If
        SetViewValue(_selectedOption)
        ' The view values are written before the condition values. SetConditionValue reads the
        ' option's Name, so the name must already be set for a new "Default" entry.
        SetConditionValue(_selectedOption)
    End Sub

    ''' <summary>
    ''' プロジェクト設定をセット
    ''' </summary>
    ''' <param name="defaultConditionSet">デフォルト設定条件を選択したか？</param>
    Private Sub SetProjectSetting(ByVal defaultConditionSet As Boolean)
        ' The Guid is copied first, linking the project settings to the chosen option before its
        ' conditions are applied.
        Parameter.Settings.OptionSetting.Guid = _selectedOption.Guid
        ' The last argument is passed as Nothing, and defaultConditionSet is passed through
        ' unchanged from SetValues.
        Parameter.Settings.SetDesignCondition(_selectedOption, Parameter.Equipment, defaultConditionSet, Nothing)
    End Sub

    ''' <summary>
    ''' 表示に関する設定値をセット
    ''' </summary>
    Private Sub SetViewValue(ByVal targetOption As OptionEntity)
        targetOption.View.CurrencyUnit = CurrencyTextBox.Text()
        ' The decimal digit count is cast from the selected item's value, so the combo box needs a
        ' selection for this cast to succeed.
        targetOption.View.DecimalDigit = CInt(DecimalDigitComboBox.SelectedValue)
        ' Celsius is stored when its radio button is checked; in every other case Fahrenheit is
        ' stored.
        targetOption.View.TemperatureUnit = If(TemperatureCelsiusRadioButton.Checked, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)
        targetOption.View.DiameterUnit = If(DiameterMmRadioButton.Checked, Midarel.DiameterUnits.MM, Midarel.DiameterUnits.inch)
    End Sub

    ''' <summary>
    ''' 設定条件に関する設定値をセット
    ''' </summary>
    Private Sub SetConditionValue(ByVal targetOption As OptionEntity)
        '室内ユニット
        targetOption.Condition.Indoor.CoolingDry = Convert.ToDouble(IndoorCoolingDryNumericUpDown.Value)
        ' Each up-down holds a Decimal, and the option stores Double, so every value is converted
        ' here.
        targetOption.Condition.Indoor.CoolingWet = Convert.ToDouble(IndoorCoolingWetNumericUpDown.Value)
        targetOption.Condition.Indoor.HeatingWet = Convert.ToDouble(IndoorHeatingWetNumericUpDown.Value)
        '冷暖同時運転のみ設定
        targetOption.Condition.Indoor.RoomHumidity = Convert.ToDouble(RoomHumidityNumericUpDown.Value)

        '風速設定
        targetOption.Condition.Indoor.FanSpeed = Convert.ToInt32(FanSpeedComboBox.SelectedValue)
        ' The six factors are written in the same order as InitializeConditionSetting reads them.
        Dim speedFactor As Midarel.Entity.FanSpeedFactor = targetOption.Condition.Indoor.FanSpeedFactor
        speedFactor.HighRated = Convert.ToDouble(FanSpeedFactorHighRatedNumericUpDown.Value)
        speedFactor.HighSensible = Convert.ToDouble(FanSpeedFactorHighSensibleNumericUpDown.Value)
        speedFactor.MediumRated = Convert.ToDouble(FanSpeedFactorMediumRatedNumericUpDown.Value)
        speedFactor.MediumSensible = Convert.ToDouble(FanSpeedFactorMediumSensibleNumericUpDown.Value)
        speedFactor.LowRated = Convert.ToDouble(FanSpeedFactorLowRatedNumericUpDown.Value)
        speedFactor.LowSensible = Convert.ToDouble(FanSpeedFactorLowSensibleNumericUpDown.Value)
        '馬力自動判断
        targetOption.Condition.Indoor.CapacityAuto = CapacityAutoCheckBox.Checked()

        'リモコン
        targetOption.Condition.Indoor.RemoteController = Convert.ToInt32(RemoteControllerComboBox.SelectedValue)

        '室外ユニット
        If targetOption.Name() = "Default" Then
            ' Outdoor temperatures are written only for the option named "Default", matching the
            ' case in which those fields were enabled.
            targetOption.Condition.Outdoor.CoolingDry = Convert.ToDouble(OutdoorCoolingNumericUpDown.Value)
            targetOption.Condition.Outdoor.HeatingWet = Convert.ToDouble(OutdoorHeatingNumericUpDown.Value)
        End If
        'ビル用マルチ個別空調負荷率
        targetOption.Condition.UseBuildingDiversity = UseBuildingDiversityCheckBox.Checked

        ' The rate is stored even when building diversity is unchecked, so a later re-check
        ' restores it.
        targetOption.Condition.BuildingDiversityRate = Convert.ToDouble(BuildingDiversityNumericUpDown.Value)


        ' These flags are stored even when their controls were hidden by the vendor information.
        targetOption.Condition.UseLoadSharing = OutdoorCapacityLoadSelectionCheckBox.Checked
        targetOption.Condition.Outdoor.UseHighHeatingMode = UseHighHeatingModeCheckBox.Checked

        'サーモ顔機種の制約 2012/05/30
        targetOption.Condition.PermitOverCapacitySelection = PermitOverCapacitySelectionCheckBox.Checked

        targetOption.Condition.UseHighCapacityMode = UseHighCapacityModeCheckBox.Checked

        '高度
        targetOption.Condition.Altitude.OutdoorCooling = Convert.ToDouble(AltitudeOutdoorCoolingNumericUpDown.Value)
        ' The altitudes are written back exactly as shown, with no range or unit conversion.
        targetOption.Condition.Altitude.OutdoorHeating = Convert.ToDouble(AltitudeOutdoorHeatingNumericUpDown.Value)
        targetOption.Condition.Altitude.IndoorCooling = Convert.ToDouble(AltitudeIndoorCoolingNumericUpDown.Value)
        targetOption.Condition.Altitude.IndoorHeating = Convert.ToDouble(AltitudeIndoorHeatingNumericUpDown.Value)
    End Sub

    ''' <summary>
    ''' 成功時イベント発生
    ''' </summary>
    Private Sub InvokeSuccessAction()
        ' The callback is optional, so saving works when no success action was supplied.
        If SettingChangeSuccessAction IsNot Nothing Then
            SettingChangeSuccessAction.Invoke()
        End If
    End Sub
#End Region

#Region "温度単位変換"
    ''' <summary>
    ''' 全てのコントロールの温度単位変換メソッド。(設定状態によって変換を行わないコントロールがある)
    ''' </summary>
    ''' <param name="beforeUnit">変換する前の単位</param>
    ''' <param name="afterUnit">変換した後の単位</param>
    Private Sub ConvertAllUpdownTemperature(ByVal beforeUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal afterUnit As Common.Util.ConvertUtils.TemperatureUnits)
        '単位コントロールから取得する値はマネージャに渡す値と異なる
        Dim managerUnit As TemperatureUnits = If(afterUnit = 0, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)

        '室内ユニットの変換を行う
        ConvertIndoorUpdownTemperature(beforeUnit, afterUnit, managerUnit)

        '室外ユニットの変換を行う
        ConvertOutdoorUpdownTemperature(beforeUnit, afterUnit, managerUnit)

    End Sub

    ''' <summary>
    ''' アップダウンの温度単位を変換する(室内ユニットのみ)
    ''' </summary>
    ''' <param name="beforeUnit">変換する前の単位</param>
    ''' <param name="afterUnit">変換した後の単位</param>
    ''' <param name="managerUnit">変換した後の単位(Manager用)</param>
    Private Sub ConvertIndoorUpdownTemperature(ByVal beforeUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal afterUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal managerUnit As TemperatureUnits)
        '室内ユニットの変換を行う
        Dim temperatureDefault As TemperatureDefaultsEntity
        ' The ranges are fetched in the target unit, so the new limits match the converted values.
        temperatureDefault = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, managerUnit, If(Parameter.Settings IsNot Nothing, Parameter.Settings.IsProfessionalMode(), False)))
        ' Each indoor up-down gets its own range's minimum, maximum and step in the new unit.
        ConvertUpdownTemperature(IndoorCoolingDryNumericUpDown, beforeUnit, afterUnit, temperatureDefault.GetAllIndoorModelCoolingDryRange().Minimum, temperatureDefault.GetAllIndoorModelCoolingDryRange().Maximum, temperatureDefault.GetAllIndoorModelCoolingDryRange().Step)
        ConvertUpdownTemperature(IndoorCoolingWetNumericUpDown, beforeUnit, afterUnit, temperatureDefault.GetAllIndoorModelCoolingWetRange().Minimum, temperatureDefault.GetAllIndoorModelCoolingWetRange().Maximum, temperatureDefault.GetAllIndoorModelCoolingWetRange().Step)
        ConvertUpdownTemperature(IndoorHeatingWetNumericUpDown, beforeUnit, afterUnit, temperatureDefault.GetAllIndoorModelHeatingWetRange().Minimum, temperatureDefault.GetAllIndoorModelHeatingWetRange().Maximum, temperatureDefault.GetAllIndoorModelHeatingWetRange().Step)
    End Sub

    ''' <summary>
    ''' アップダウンの温度単位を変換する(室外ユニットのみ)
    ''' </summary>
    ''' <param name="beforeUnit">変換する前の単位</param>
    ''' <param name="afterUnit">変換した後の単位</param>
    ''' <param name="managerUnit">変換した後の単位(Manager用)</param>
    Private Sub ConvertOutdoorUpdownTemperature(ByVal beforeUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal afterUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal managerUnit As TemperatureUnits)
        'オプション設定の状態とオプションの種類によって変更が異なる
        If IsChangeableOutdoorSetting() AndAlso _selectedOption.Name() = "Default" Then
            '室外ユニットの変換を行う
            Dim outdoorDefaultEntity As DefaultsOutdoorEntity
            ' Only the editable "Default" case takes its outdoor limits from the defaults for the
            ' new unit.
            outdoorDefaultEntity = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, managerUnit, If(Parameter.Settings IsNot Nothing, Parameter.Settings.IsProfessionalMode(), False))).Outdoor
            ConvertUpdownTemperature(OutdoorCoolingNumericUpDown, beforeUnit, afterUnit, outdoorDefaultEntity.Cooling.Minimum, outdoorDefaultEntity.Cooling.Maximum, outdoorDefaultEntity.Cooling.Step)
            ConvertUpdownTemperature(OutdoorHeatingNumericUpDown, beforeUnit, afterUnit, outdoorDefaultEntity.Heating.Minimum, outdoorDefaultEntity.Heating.Maximum, outdoorDefaultEntity.Heating.Step)
        Else
            ' In the locked case the limits are widened to the Integer range and the current
            ' increment is kept. The value is converted and effectively left unbounded.
            ConvertUpdownTemperature(OutdoorCoolingNumericUpDown, beforeUnit, afterUnit, Integer.MinValue, Integer.MaxValue, OutdoorCoolingNumericUpDown.Increment)
            ConvertUpdownTemperature(OutdoorHeatingNumericUpDown, beforeUnit, afterUnit, Integer.MinValue, Integer.MaxValue, OutdoorHeatingNumericUpDown.Increment)
        End If
    End Sub

    ''' <summary>
    ''' アップダウンの温度単位を変換し、最大・最小・ステップ値をコントロールにセットする。
    ''' </summary>
    ''' <param name="updown">変換を行うコントロール</param>
    ''' <param name="beforeUnit">変換する前の単位</param>
    ''' <param name="afterUnit">変換した後の単位</param>
    Private Sub ConvertUpdownTemperature(ByVal updown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown, ByVal beforeUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal afterUnit As Common.Util.ConvertUtils.TemperatureUnits, ByVal minimum As Double, ByVal maximum As Double, ByVal increment As Double)
        ' The value is converted while the up-down still holds the old unit. The new Minimum and
        ' Maximum are set before Value is assigned, so a Fahrenheit value is never checked against
        ' the old Celsius limits.
        Dim value As Double = NumberUtils.Saturate(ConvertUtils.ConvertTemperature(Convert.ToDouble(updown.Value), beforeUnit, afterUnit), minimum, maximum)
        updown.Minimum = Convert.ToDecimal(minimum)
        updown.Maximum = Convert.ToDecimal(maximum)
        ' The increment changes with the unit, because the range's Step comes from the defaults
        ' for that unit.
        updown.Increment = Convert.ToDecimal(increment)
        updown.Value = Convert.ToDecimal(value)
    End Sub
#End Region

End Class
