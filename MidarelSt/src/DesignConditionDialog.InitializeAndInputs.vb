' Loads one option of the project into the design-condition dialog and keeps the edited values
' consistent while the user works. Initialize picks the option, via _selectedOption and
' _currentSelectedIndex, then binds the option combo box, fills the controls and clears the change
' state. The handlers then hold the fan-speed factors in a strict Low < Medium < High order and
' cross-check indoor dry bulb, wet bulb and room humidity. The indoor checks are deferred with
' BeginInvoke and compare against the last accepted values kept in the *Definition fields.
Imports VALRIVIA.Framework.UI.Forms.Element
Imports VALRIVIA.Framework.UI.Forms.Utility
Imports Midarel.St.Core
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Utility
Imports Midarel.St.ValidationUtility
Imports Midarel.Entity
Imports Midarel.Common.Util.ConvertUtils

Partial Public Class DesignConditionDialog
    Inherits BaseWindow

#Region "controls"

#End Region

#Region "fields"

    ''' <summary>
    ''' Cleared by InitializeSetting so that values loaded into the controls are not counted as user
    ''' edits.
    ''' </summary>
    Private _isChanged As Boolean = False

    Private _autoInputing As Boolean = False

    ''' <summary>
    ''' Position of the edited option in Parameter.Project.OptionCollection; -1 until Initialize
    ''' sets it, and InitializeOptionComboBox restores it after rebinding when asked to.
    ''' </summary>
    Private _currentSelectedIndex As Integer = -1

#End Region

#Region "property"
    ' IsSaved is built in DesignConditionDialog.2.vb (it follows the save buttons).
#End Region

#Region "constructors"

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before AddEventHandler
    ''' attaches anything to them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        AddEventHandler()
    End Sub

#End Region

#Region "methods"

    Protected Overrides Sub Initialize()
        ' Order matters: _selectedOption needs a value before InitializeSetting reads from it, and
        ' the combo box must be bound before InitializeSelectedOption sets its SelectedIndex.
        ' OptionCollection(0) throws if the project has no options, so at least one option is a
        ' precondition.
        MyBase.Initialize()

        ' 初始化工具栏
        _selectedOption = Parameter.Project.OptionCollection(0)
        _currentSelectedIndex = 0

        InitializeLayout()
        ' 初始化 Option ComboBox
        InitializeOptionComboBox(False)
        ' 初始化 Selected Option
        InitializeSelectedOption()
        ' 初始化坐标设置对话框
        InitializeSetting()
        ' 在GC700aConditionDialog中指定控件 Enabled 此处仅指定可被其他控件影响的控件
        ChangeControlEnabled()
    End Sub

    ''' <summary>
    ''' 用于处理不同公司选型对应的布局
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeLayout()
        ' A single flag drives every toolbar item and group box below, so a non-changeable setting
        ' hides editing and locks all condition inputs together.
        OperationToolStripMenuItem.Available = IsChangeableOptionSetting()
        NewToolStripButton.Available = OperationToolStripMenuItem.Available
        CopyToolStripButton.Available = OperationToolStripMenuItem.Available
        ToolbarToolStripSeparator2.Available = OperationToolStripMenuItem.Available
        DeleteToolStripButton.Available = OperationToolStripMenuItem.Available

        '如果非自主 多方案情况下 不允许设置条件
        UnitSettingGroupBox.Enabled = OperationToolStripMenuItem.Available
        IndoorParameterGroupBox.Enabled = OperationToolStripMenuItem.Available
        CapacityModeSelectionGroupBox.Enabled = OperationToolStripMenuItem.Available
        OutdoorParameterGroupBox.Enabled = OperationToolStripMenuItem.Available
        AltitudeConditionGroupBox.Enabled = OperationToolStripMenuItem.Available

        ' 更具厂家判断是否使用高度
        Dim vendorInfo As New Manager.VendorInformationManager
        Dim info As Entity.VendorInformation
        info = vendorInfo.GetInformation(Parameter.Project.Vendor)
        ' Only the altitude group depends on the vendor; its visibility is independent of the
        ' enabled state set above.
        AltitudeConditionGroupBox.Visible = info.UseAltitudeCondition
    End Sub

    Private Sub InitializeOptionComboBox(Optional ByVal keepSelectedIndex As Boolean = False)
        ' Initialize NameToolStripComboBox
        NameToolStripComboBox.ComboBox.DataSource = Nothing
        ' DataSource is cleared first so that binding the same collection again refreshes the
        ' list, and DisplayMember is set before the new source so the items show their Name.
        NameToolStripComboBox.ComboBox.DisplayMember = "Name"
        NameToolStripComboBox.ComboBox.DataSource = Parameter.Project.OptionCollection
        ' Rebinding moves the selection back to the first item. Passing True restores the
        ' remembered index, e.g. option 2 stays selected after a rename reloads the list.
        If keepSelectedIndex Then
            NameToolStripComboBox.SelectedIndex = _currentSelectedIndex
        End If

        ChangeDropDownStyle()
    End Sub

    Private Sub InitializeSelectedOption()
        ' Only in the non-changeable case does the shown option follow the option already chosen
        ' in Parameter.Settings; otherwise the first option set in Initialize stays.
        If Not IsChangeableOptionSetting() Then
            ' 从 GC700aConditionDialog 打开本画面时，需要根据当前选择的 Option 设置 _selectedOption、_currentSelectedIndex 和 NameToolStripComboBox.SelectedIndex
            Dim index As Integer = Parameter.Project.OptionCollection.FindIndex( _
                Function(optionSetting As OptionEntity)
                    Return optionSetting.Guid = Parameter.Settings.OptionSetting.Guid
                End Function)

            ' If no option has a matching Guid, FindIndex gives -1 and the first option, index 0,
            ' stays selected.
            If index > -1 Then
                _currentSelectedIndex = index
                _selectedOption = Parameter.Project.OptionCollection(_currentSelectedIndex)
                NameToolStripComboBox.SelectedIndex = _currentSelectedIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' 初始化坐标设置对话框
    ''' </summary>
    Private Sub InitializeSetting()
        ' View settings are filled before condition settings.
        InitializeViewSetting()
        InitializeConditionSetting()

        FileSaveToolStripMenuItem.Enabled = False
        SaveToolStripButton.Enabled = False

        ' After loading, the dialog counts as unchanged and saved, and both save commands stay
        ' disabled until an edit enables them.
        _isChanged = False
        IsSaved = True
    End Sub

    ''' <summary>
    ''' 初始化视图设置
    ''' </summary>
    Private Sub InitializeViewSetting()
        CurrencyTextBox.Text = _selectedOption.View.CurrencyUnit
        DecimalDigitComboBox.SelectedValue = _selectedOption.View.DecimalDigit

        '温度单位
        If _selectedOption.View.TemperatureUnit = TemperatureUnits.Celsius OrElse _selectedOption.View.TemperatureUnit = TemperatureUnits.Kelvin Then
            ' Kelvin has no radio button of its own and is shown as Celsius. A unit matching
            ' neither branch leaves both radio buttons as they were.
            TemperatureCelsiusRadioButton.Checked = True
        Else
            If _selectedOption.View.TemperatureUnit = TemperatureUnits.Fahrenheit Then
                TemperatureFahrenheitRadioButton.Checked = True
            End If
        End If

        ' 长度单位
        If _selectedOption.View.DiameterUnit = DiameterUnits.Millimeter Then
            ' Same pattern for length: a unit that is neither millimetre nor inch checks no radio
            ' button here.
            DiameterMmRadioButton.Checked = True
        Else
            If _selectedOption.View.DiameterUnit = DiameterUnits.Inch Then
                DiameterInchRadioButton.Checked = True
            End If
        End If
    End Sub

#End Region

#Region "event"

#Region "Control Event"
    Private Sub TemperatureFahrenheitRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemperatureFahrenheitRadioButton.CheckedChanged
        Try
            ' CheckedChanged also fires when the button is unchecked; only the switch to
            ' Fahrenheit converts values here.
            If TemperatureFahrenheitRadioButton.Checked Then
                If Not Initializing Then
                    ' The three indoor handlers are detached so that the conversion does not
                    ' trigger their dry/wet/humidity cross-checks, which could revert or recompute
                    ' the converted values. During initialization those handlers return at once,
                    ' so they are left attached.
                    RemoveHandler IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf IndoorCoolingDryNumericUpDown_ValueChanged
                    RemoveHandler IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf IndoorCoolingWetNumericUpDown_ValueChanged
                    RemoveHandler RoomHumidityNumericUpDown.ValueChanged, AddressOf RoomHumidityNumericUpDown_ValueChanged
                End If

                ' Every temperature up-down is converted from Celsius to Fahrenheit while the
                ' handlers are detached.
                ConvertAllUpdownTemperature(Global.Midarel.Common.Util.ConvertUtils.TemperatureUnits.Celsius, Global.Midarel.Common.Util.ConvertUtils.TemperatureUnits.Fahrenheit)

                If Not Initializing Then
                    ' Reattached only after all conversions, so later user edits are validated
                    ' again.
                    AddHandler IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf IndoorCoolingDryNumericUpDown_ValueChanged
                    AddHandler IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf IndoorCoolingWetNumericUpDown_ValueChanged
                    AddHandler RoomHumidityNumericUpDown.ValueChanged, AddressOf RoomHumidityNumericUpDown_ValueChanged
                End If
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorHighRatedNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorHighRatedNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' Keeps High at least one above Medium, e.g. Medium 5 and High entered as 5 makes High
            ' 6. Assigning Value raises ValueChanged again, and that second pass finds the rule
            ' met. A Value outside the control's Minimum/Maximum throws and is reported by the
            ' catch.
            If FanSpeedFactorHighRatedNumericUpDown.Value <= FanSpeedFactorMediumRatedNumericUpDown.Value Then
                FanSpeedFactorHighRatedNumericUpDown.Value = FanSpeedFactorMediumRatedNumericUpDown.Value + 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorMediumRatedNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorMediumRatedNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' Medium is first kept below High, then above Low; when both checks apply, the second
            ' assignment decides the final value.
            If FanSpeedFactorMediumRatedNumericUpDown.Value >= FanSpeedFactorHighRatedNumericUpDown.Value Then
                FanSpeedFactorMediumRatedNumericUpDown.Value = FanSpeedFactorHighRatedNumericUpDown.Value - 1
            End If

            If FanSpeedFactorMediumRatedNumericUpDown.Value <= FanSpeedFactorLowRatedNumericUpDown.Value Then
                FanSpeedFactorMediumRatedNumericUpDown.Value = FanSpeedFactorLowRatedNumericUpDown.Value + 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorLowRatedNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorLowRatedNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' Mirrors the High rule: Low is pushed to one below Medium, e.g. Medium 5 and Low
            ' entered as 7 makes Low 4.
            If FanSpeedFactorLowRatedNumericUpDown.Value >= FanSpeedFactorMediumRatedNumericUpDown.Value Then
                FanSpeedFactorLowRatedNumericUpDown.Value = FanSpeedFactorMediumRatedNumericUpDown.Value - 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorHighSensibleNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorHighSensibleNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' The sensible-factor controls follow the same High > Medium > Low rule as the rated
            ' ones.
            If FanSpeedFactorHighSensibleNumericUpDown.Value <= FanSpeedFactorMediumSensibleNumericUpDown.Value Then
                FanSpeedFactorHighSensibleNumericUpDown.Value = FanSpeedFactorMediumSensibleNumericUpDown.Value + 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorMediumSensibleNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorMediumSensibleNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' Same two-sided clamp as the rated Medium handler, with the upper bound checked
            ' first.
            If FanSpeedFactorMediumSensibleNumericUpDown.Value >= FanSpeedFactorHighSensibleNumericUpDown.Value Then
                FanSpeedFactorMediumSensibleNumericUpDown.Value = FanSpeedFactorHighSensibleNumericUpDown.Value - 1
            End If

            If FanSpeedFactorMediumSensibleNumericUpDown.Value <= FanSpeedFactorLowSensibleNumericUpDown.Value Then
                FanSpeedFactorMediumSensibleNumericUpDown.Value = FanSpeedFactorLowSensibleNumericUpDown.Value + 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FanSpeedFactorLowSensibleNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FanSpeedFactorLowSensibleNumericUpDown.ValueChanged
        Try
            If Initializing Then Return

            ' Low sensible is pushed below Medium sensible, e.g. Medium 3 and Low 3 makes Low 2.
            If FanSpeedFactorLowSensibleNumericUpDown.Value >= FanSpeedFactorMediumSensibleNumericUpDown.Value Then
                FanSpeedFactorLowSensibleNumericUpDown.Value = FanSpeedFactorMediumSensibleNumericUpDown.Value - 1
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorCoolingDryNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Initializing Then Return

            ' Dry bulb may not be below wet bulb. Work is deferred with BeginInvoke so the value
            ' is changed after the current edit event has finished.
            If IndoorCoolingDryNumericUpDown.Value < IndoorCoolingWetNumericUpDown.Value Then
                BeginInvoke(Sub()
                                ' The raised dry value is saved as the accepted one before it is
                                ' assigned, e.g. wet 19 with dry entered as 18 gives dry 19.
                                _indoorCoolingDryDefinition = IndoorCoolingWetNumericUpDown.Value
                                IndoorCoolingDryNumericUpDown.Value = _indoorCoolingDryDefinition
                            End Sub)
            Else
                BeginInvoke(Sub()
                                Dim dryValue As Double = Convert.ToDouble(IndoorCoolingDryNumericUpDown.Value)
                                Dim wetValue As Double = Convert.ToDouble(IndoorCoolingWetNumericUpDown.Value)

                                ' A True result rejects the pair and puts back the last accepted
                                ' dry value. Otherwise the new value becomes the accepted one and
                                ' humidity is recalculated from it.
                                If ValidateTemperature(dryValue, wetValue) Then
                                    IndoorCoolingDryNumericUpDown.Value = _indoorCoolingDryDefinition
                                Else
                                    _indoorCoolingDryDefinition = IndoorCoolingDryNumericUpDown.Value
                                    ChangeHumidity()
                                End If
                            End Sub)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub IndoorCoolingWetNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Initializing Then Return

            ' Mirror of the dry rule: wet bulb may not exceed dry bulb, so a wet value above dry
            ' is lowered to equal dry.
            If IndoorCoolingWetNumericUpDown.Value > IndoorCoolingDryNumericUpDown.Value Then
                BeginInvoke(Sub()
                                _indoorCoolingWetDefinition = IndoorCoolingDryNumericUpDown.Value
                                IndoorCoolingWetNumericUpDown.Value = _indoorCoolingWetDefinition
                            End Sub)
            Else
                BeginInvoke(Sub()
                                Dim dryValue As Double = Convert.ToDouble(IndoorCoolingDryNumericUpDown.Value)
                                Dim wetValue As Double = Convert.ToDouble(IndoorCoolingWetNumericUpDown.Value)

                                ' The deferred call can run after the Initializing state has
                                ' changed. If Initializing is set by then, the value is accepted
                                ' without validation.
                                If Not Initializing AndAlso ValidateTemperature(dryValue, wetValue) Then
                                    IndoorCoolingWetNumericUpDown.Value = _indoorCoolingWetDefinition
                                Else
                                    _indoorCoolingWetDefinition = IndoorCoolingWetNumericUpDown.Value
                                    ' After an accepted wet value, humidity is recalculated so the
                                    ' three indoor values stay consistent.
                                    ChangeHumidity()
                                End If
                            End Sub)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub RoomHumidityNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Initializing Then Return

            ' Humidity is always checked in a deferred call, against the current dry bulb value.
            BeginInvoke(Sub()
                            Dim dryValue As Double = Convert.ToDouble(IndoorCoolingDryNumericUpDown.Value)
                            Dim Humidity As Double = Convert.ToDouble(RoomHumidityNumericUpDown.Value)

                            ' A True result from ValidateHumidity restores the last accepted
                            ' humidity. Otherwise the value is stored and the wet bulb is
                            ' recalculated, closing the dry/wet/humidity loop.
                            If ValidateHumidity(dryValue, Humidity) Then
                                RoomHumidityNumericUpDown.Value = _roomHumidityDefinition
                            Else
                                _roomHumidityDefinition = RoomHumidityNumericUpDown.Value
                                ChangeCoolingWet()
                            End If
                        End Sub)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UseBuildingDiversityCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseBuildingDiversityCheckBox.CheckedChanged
        ' Not guarded by Initializing, so the diversity input follows the checkbox when values are
        ' loaded as well as when the user edits.
        BuildingDiversityNumericUpDown.Enabled = UseBuildingDiversityCheckBox.Checked
    End Sub

    Private Sub SetAllUnitsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAllUnitsButton.Click
        Try
            ' Nothing is applied unless Check(True) passes.
            If Not Check(True) Then Return

            SetValues(True)
        Catch ae As ApplicationException
            ' ApplicationException is caught before Exception because it derives from it;
            ' otherwise the general handler would take it.
            ShowApplicationException(ae)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#End Region

End Class
