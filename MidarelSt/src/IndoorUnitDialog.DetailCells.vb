' Handles the indoor unit dialog's detail sheet: it reacts to edits of the capacity, PMV,
' humidifier, heater, grouping and remote controller cells, builds a new indoor setting from
' option conditions or defaults, refreshes the sheets after a settings change, and checks entered
' room conditions. The handlers write into column 0 of IndoorDataSheet and then call _detailEditor
' to adjust enabled cells, limits and required fields, so cell values are set before those calls.
' Several handlers take the new value from the sheet's active cell, so they rely on the changed
' cell still being the active one. Parameter.Settings and Parameter.Equipment supply the option
' conditions and the model, capacity and remote controller lookups that every part shares.
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Partial Public Class IndoorUnitDialog
    Inherits BaseWindow

#Region "詳細入力欄"
    ''' <summary>遠隔操作装置が選択できるか判定します。</summary>
    Private Function IsSelectableRemoteControl() As Boolean
        ' Returns True only when the first remote controller cell is enabled and its combo editor
        ' holds at least one item. A disabled cell returns False before the editor is read.
        With IndoorDataSheet(0, IndoorDetailsEditor.Rows.RemoteControl1)
            If Not .Enabled Then
                Return False
            End If
            ' The cell's editor must be a SuperiorComboEditor, since any other editor type makes
            ' DirectCast throw InvalidCastException.
            Dim editor As SuperiorComboEditor = DirectCast(.Editor, SuperiorComboEditor)
            Return editor.Items.Count > 0
        End With
    End Function
    ''' <summary>能力自動変更チェック押下時</summary>
    Private Sub CapacityAutoChecked(e As CellNotifyEventArgs, checked As Boolean)
        ' The plain model name is written first in both branches, and the unchecked branch later
        ' rewrites it with the capacity name appended. When no model matches the current model
        ' type, the name row is left as it was.
        Dim model As Midarel.Entity.IndoorModel = Parameter.Equipment.GetIndoorModel(_detailEditor.CurrentModelType)
        If model IsNot Nothing Then
            '機種名を表示
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.ModelName, model.Name)
        End If
        If checked Then
            '能力に自動変更する場合
            _detailEditor.ChangeToSuitableCapacity()
            ' ChangeUsageLimit is called without a capacity number, after the suitable capacity
            ' has been chosen.
            _detailEditor.ChangeUsageLimit()
        Else
            '能力自動を解除する場合
            IndoorDataSheet.SetValue(e.Position, True)
            ' The capacity is computed on a clone that carries the current sheet values. Its
            ' result becomes the fixed capacity number in CapacityName once auto is released.
            Dim current As IndoorSetting = DirectCast(_detailEditor.EditIndoor.Clone, IndoorSetting)
            current.ModelType = _detailEditor.CurrentModelType
            ' The ModelType is set before GetValue copies the current sheet entries into the
            ' clone. As a result, both the copy and the capacity selection use the model chosen on
            ' the dialog rather than the stored one.
            _detailEditor.GetValue(current, False)
            Dim det As New IndoorDetails(current, Parameter.Settings, Parameter.Equipment)
            det.UpdateSelectedCapacity()
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.CapacityName, det.CapacityNo)
            If model IsNot Nothing Then
                ' An empty capacity name leaves the plain model name. Otherwise a model "A" with
                ' capacity "B" is shown as "A(B)".
                If String.IsNullOrEmpty(det.CapacityName) Then
                    '機種名を表示
                    IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.ModelName, model.Name)
                Else
                    '機種名(能力名)を表示
                    IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.ModelName, model.Name + "(" + det.CapacityName + ")")
                End If
            End If
            ' Because auto is being released, the usage limit is given the fixed capacity number
            ' explicitly.
            _detailEditor.ChangeUsageLimit(det.CapacityNo)
            ' The check cell was held True while the sheet values were read into the clone. It is
            ' set to False only now, after the computed capacity number has been written into
            ' CapacityName.
            IndoorDataSheet.SetValue(e.Position, False)
        End If
        ' The enabled state of the capacity cells follows the active cell's value as it stands
        ' after the branch above, not the checked argument.
        _detailEditor.ChangeCapacityCellEnabled(Convert.ToBoolean(IndoorDataSheet.ActiveCell.Value))
        IndoorDataSheet.SetValue(0, 23, 0)
    End Sub
    ''' <summary>PMV計算押下時</summary>
    Private Sub PmvFlagChecked(e As CellNotifyEventArgs, checked As Boolean)
        If checked Then
            _detailEditor.ChangePmvCellEnabled(True)
            _detailEditor.ChangePmvLengthLimit(True)
            Dim defaults As DefaultsEntity = New Manager.DefaultManager().GetDefault
            ' Turning PMV on selects PMVPosInList and sets PMVLength to the minimum default.
            ' PMVHeight is therefore disabled.
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosInList, 1)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVLength, defaults.PMVLengthMin)
            IndoorDataSheet(0, IndoorDetailsEditor.Rows.PMVHeight).Enabled = False
        Else
            _detailEditor.ChangePmvCellEnabled(False)
            _detailEditor.ChangePmvLengthLimit(False)
            ' Turning PMV off disables the PMV cells and their length limit, then clears the PMV
            ' entries.
            _detailEditor.ClearPmvControl()
        End If
        ' Required-field marks are recomputed after either branch, because the set of enabled PMV
        ' cells has changed.
        _detailEditor.ChangeRequiredField()
    End Sub
    ''' <summary>PMV位置チェック押下時</summary>
    Private Sub PmvPositionChecked(e As CellNotifyEventArgs)
        ' The clicked cell is forced to True, so clicking an already selected position leaves it
        ' selected instead of leaving no position chosen.
        IndoorDataSheet.ActiveCell.Value = True
        ' The PMV position rows act as one radio group: checking one clears the other two.
        Select Case e.Position.Row
            Case IndoorDetailsEditor.Rows.PMVPosUpper
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosInList, False)
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosLower, False)
            Case IndoorDetailsEditor.Rows.PMVPosInList
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosUpper, False)
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosLower, False)
            Case IndoorDetailsEditor.Rows.PMVPosLower
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosInList, False)
                IndoorDataSheet.SetValue(e.Position.Column, IndoorDetailsEditor.Rows.PMVPosUpper, False)
        End Select
        ' PMVHeight is usable only when the position is not PMVPosInList. PmvFlagChecked keeps to
        ' the same rule when it selects PMVPosInList by default.
        IndoorDataSheet(0, IndoorDetailsEditor.Rows.PMVHeight).Enabled = e.Position.Row <> IndoorDetailsEditor.Rows.PMVPosInList
        _detailEditor.ChangeRequiredField()
    End Sub

    Private Sub HumidifierFlagChecked(e As CellNotifyEventArgs, checked As Boolean)
        ' The humidifier type cell is usable only while the flag is checked. Unchecking also
        ' resets its value to 0, so no type stays stored for a unit without a humidifier.
        IndoorDataSheet(0, IndoorDetailsEditor.Rows.HumidifierType).Enabled = checked
        If Not checked Then
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.HumidifierType, 0)
        End If
    End Sub

    Private Sub CapacityNameSelectedIndexChanged()
        ' The capacity number comes from the active cell, and a Nothing value converts to 0. The
        ' humidifier choices, usage limit and PMV connectability are updated for this capacity
        ' before the model name row is rewritten.
        Dim capacityNo As Integer = Convert.ToInt32(IndoorDataSheet.ActiveCell.Value)
        _detailEditor.SetHumidifierCombo(_detailEditor.CurrentModelType, capacityNo)
        _detailEditor.ChangeUsageLimit(capacityNo)
        _detailEditor.ChangePmvConnectable()
        Dim model As Midarel.Entity.IndoorModel = Parameter.Equipment.GetIndoorModel(_detailEditor.CurrentModelType)
        If model IsNot Nothing Then
            '機種名を表示
            Dim capacity As Midarel.Entity.IndoorCapacity = Parameter.Equipment.GetIndoorCapacity(model.No, capacityNo)
            ' Only the model name is shown when this model has no capacity entry for the number,
            ' or when the entry is unnamed.
            If capacity Is Nothing OrElse String.IsNullOrEmpty(capacity.Name) Then
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.ModelName, model.Name)
            Else
                '機種名(能力名)を表示
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.ModelName, model.Name + "(" + capacity.Name + ")")
            End If
        End If
    End Sub
    ''' <summary>グルーピング設定変更時</summary>
    Private Sub GroupSelectedIndexChanged()
        Dim groupType As Integer = Convert.ToInt32(IndoorDataSheet.ActiveCell.Value)
        ' A follower loses both remote controller selections, and every other group type loses its
        ' header indoor unit, so only one of the two stays filled.
        Select Case groupType
            Case IndoorSetting.GroupTypes.Follower
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl1, 0)
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl2, 0)
            Case Else
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.HeaderIndoorUnit, 0)
        End Select
        ' RemoteControl1 is read after the clearing above, so it is 0 for a follower. For other
        ' types, remote controller 2 is enabled only when this number resolves to a controller for
        ' the current model type.
        Dim remoteControlNo = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.RemoteControl1)
        Dim remoteControl As RemoteController = Parameter.Equipment.GetRemoteControl(_detailEditor.CurrentModelType, remoteControlNo)
        ' A follower uses HeaderIndoorUnit in place of the remote controllers. Any other type clears
        ' HeaderIndoorUnit and re-enables remote controller 1.
        IndoorDataSheet(0, IndoorDetailsEditor.Rows.HeaderIndoorUnit).Enabled = groupType = IndoorSetting.GroupTypes.Follower
        IndoorDataSheet(0, IndoorDetailsEditor.Rows.RemoteControl1).Enabled = Not groupType = IndoorSetting.GroupTypes.Follower
        IndoorDataSheet(0, IndoorDetailsEditor.Rows.RemoteControl2).Enabled = (Not groupType = IndoorSetting.GroupTypes.Follower) AndAlso (remoteControl IsNot Nothing)
        _detailEditor.ChangeRequiredField()
    End Sub
    ''' <summary>ヘッダー室内機番号が変更された場合</summary>
    Private Sub HeaderIndoorUnitIndexChanged()
        ' The active cell value is the number passed to GetIndoorSetting. When a setting is found,
        ' both controller numbers are copied from it. When none is found, both are reset to 0.
        Dim index As Integer = Convert.ToInt32(IndoorDataSheet.ActiveCell.Value)
        Dim setting = Parameter.Settings.ZoneSetting.GetIndoorSetting(index)
        If setting IsNot Nothing Then
            ' The remote controller combo is rebuilt from the header unit's setting before that
            ' setting's controller numbers are written into the cells.
            _detailEditor.SetRemoteControlCombo(setting)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl1, setting.RemoteControl1No)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl2, setting.RemoteControl2No)
        Else
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl1, 0)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl2, 0)
        End If
    End Sub

    Private Sub RemoteControl1SelectedIndexChanged()
        Dim groupType As Integer = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.GroupType)
        ' For a follower the remote controller cells are disabled, so a change here is ignored.
        If groupType = IndoorSetting.GroupTypes.Follower Then Exit Sub
        Dim remoteControlNo As Integer = Convert.ToInt32(IndoorDataSheet.ActiveCell.Value)
        ' A number that resolves to a controller enables remote controller 2. Any other number,
        ' such as 0, ends the current edit, resets remote controller 2 to 0 and disables it, so no
        ' second controller is left selected without a valid first one.
        If Parameter.Equipment.GetRemoteControl(_detailEditor.CurrentModelType, remoteControlNo) IsNot Nothing Then
            IndoorDataSheet(0, IndoorDetailsEditor.Rows.RemoteControl2).Enabled = True
        Else
            IndoorDataSheet.KeyAction(GrapeCity.Win.ElTabelle.KeyAction.EndEdit)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl2, 0)
            IndoorDataSheet(0, IndoorDetailsEditor.Rows.RemoteControl2).Enabled = False
        End If
    End Sub
    ''' <summary>加熱器設置チェック押下時</summary>
    Private Sub HeaterFlagSelectedIndexChanged(e As CellNotifyEventArgs)
        Dim checked As Boolean = Convert.ToBoolean(IndoorDataSheet.ActiveCell.Value)
        ' Unchecking clears the heater entries before their cells are disabled, while checking
        ' only enables them.
        If Not checked Then
            _detailEditor.ClearHeaterControl()
        End If
        _detailEditor.ChangeHeaterCellEnabled(checked)
    End Sub

    ''' <summary>現在のシート設定を基に室内機情報を作成します。</summary>
    Private Function CreateIndoor() As Midarel.Entity.IndoorSetting
        ' Each condition below follows the same rule: use the option condition's value when it has
        ' one, otherwise the standard default. Temperature defaults are looked up for the unit's
        ' model type, and the unit number comes from the zone setting's GetNewUnitNo.
        Dim value As New Midarel.Entity.IndoorSetting
        '室内機に採番可能な番号を設定する。
        value.No = Parameter.Settings.ZoneSetting.GetNewUnitNo
        value.UnitType = Midarel.UnitTypes.Indoor
        value.ModelType = _detailEditor.CurrentModelType
        Dim temperatureDefault = New Manager.TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(Parameter.Settings))
        If Parameter.Settings.OptionSetting.Condition.Indoor.CoolingDry.HasValue Then
            value.CoolingDry = Parameter.Settings.OptionSetting.Condition.Indoor.CoolingDry.Value
        Else
            value.CoolingDry = temperatureDefault.GetIndoorCoolingDryRange(value.ModelType).Standard
        End If
        If Parameter.Settings.OptionSetting.Condition.Indoor.CoolingWet.HasValue Then
            value.CoolingWet = Parameter.Settings.OptionSetting.Condition.Indoor.CoolingWet.Value
        Else
            value.CoolingWet = temperatureDefault.GetIndoorCoolingWetRange(value.ModelType).Standard
        End If
        If Parameter.Settings.OptionSetting.Condition.Indoor.HeatingWet.HasValue Then
            value.HeatingWet = Parameter.Settings.OptionSetting.Condition.Indoor.HeatingWet.Value
        Else
            value.HeatingWet = temperatureDefault.GetIndoorHeatingWetRange(value.ModelType).Standard
        End If
        Dim defaults = New Manager.DefaultManager().GetDefault
        If Parameter.Settings.OptionSetting.Condition.Indoor.RoomHumidity.HasValue Then
            value.RoomHumidity = Parameter.Settings.OptionSetting.Condition.Indoor.RoomHumidity.Value
        Else
            value.RoomHumidity = defaults.RoomHumidity.Standard
        End If
        ' HyperInverter units get fan speed 4 whatever the option conditions say.
        If value.ModelType = Midarel.ModelTypes.HyperInverter Then
            value.FanSpeed = 4
        Else
            If Parameter.Settings.OptionSetting.Condition.Indoor.FanSpeed.HasValue Then
                value.FanSpeed = Parameter.Settings.OptionSetting.Condition.Indoor.FanSpeed.Value
            Else
                value.FanSpeed = defaults.FanSpeed
            End If
        End If
        ' HyperInverter and Ceiling units start with capacity auto off. Other models take the
        ' option condition or, failing that, the default.
        If value.ModelType = Midarel.ModelTypes.HyperInverter OrElse value.ModelType = Midarel.ModelTypes.Ceiling Then
            value.CapacityAuto = False
        Else
            If Parameter.Settings.OptionSetting.Condition.Indoor.CapacityAuto.HasValue Then
                value.CapacityAuto = Parameter.Settings.OptionSetting.Condition.Indoor.CapacityAuto.Value
            Else
                value.CapacityAuto = defaults.IndoorCapacityAuto
            End If
        End If
        Return value
    End Function
    ''' <summary>室内機の機種に合致するラジオボタンを返します。</summary>
    Private Function GetIndoorModelControl(modelType As ModelTypes) As RadioButton
        ' The model type's integer value is formatted with two digits, so value 3 gives
        ' "IndoorRadioButton03". When the panel holds no control of that name, the lookup yields
        ' Nothing, and Nothing is returned.
        Dim name As String = String.Format("IndoorRadioButton{0:D2}", Convert.ToInt32(modelType))
        Return DirectCast(IndoorUnitFlowLayoutPanel.Controls(name), RadioButton)
    End Function

    Private Sub SetDefaultRemoteControlNo(modelType As Integer)
        ' Remote controller 1 is set to 0 unless the option conditions name a controller that
        ' exists for this model type and whose CanConnectTo accepts the capacity currently in
        ' CapacityName.
        Dim controlNo As Integer = 0
        If Parameter.Settings.OptionSetting.Condition.Indoor.RemoteController.HasValue Then
            Dim capacityNo = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.CapacityName)
            Dim capacity = Parameter.Equipment.GetIndoorCapacity(modelType, capacityNo)
            Dim control = Parameter.Equipment.GetRemoteControl(modelType, Parameter.Settings.OptionSetting.Condition.Indoor.RemoteController.Value)
            ' When the controller lookup returns Nothing, the null-conditional call yields
            ' Nothing, which the If treats as False, so controlNo stays 0.
            If control?.CanConnectTo(capacity) Then
                controlNo = control.No
            End If
        End If
        IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.RemoteControl1, controlNo)
    End Sub
#End Region

#Region "シート連動"
    ''' <summary>
    ''' データシート設定変更処理
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        ' The base handling runs first. Then the indoor list values are reset and the enabled
        ' state and styles of each sheet are refreshed, with the outdoor and selected list editors
        ' included only when they exist.
        MyBase.SettingChangeSuccess()

        _indoorListEditor.ResetValue()
        ChangeControlEnabled()
        _detailEditor.ChangeSheetStyle()
        _indoorListEditor.ChangeSheetStyle()
        If _outdoorListEditor IsNot Nothing Then _outdoorListEditor.ChangeSheetStyle()
        If _selectedListEditor IsNot Nothing Then _selectedListEditor.ChangeSheetStyle()
        ' The detail area is reloaded only when IsSaved is set; otherwise the entries shown in it
        ' are left untouched.
        If IsSaved Then
            '詳細欄を更新
            _detailEditor.SetValue()
        End If
        ' The equivalent lengths are derived from the actual lengths times the factor. For example,
        ' 5.6 × 0.9 = 5.04. They are recalculated on every setting change, so they always follow
        ' the source rows.
        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then
            Dim heating As Double = IndoorDataSheet.GetValue(Of Double)(0, IndoorDetailsEditor.Rows.ActualToOutdoorLength)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.EquivalentToOutdoorLength, heating * Convert.ToDouble(Parameter.Settings.OptionSetting.Specify.EquivalentFactor))
            Dim cooling As Double = IndoorDataSheet.GetValue(Of Double)(0, IndoorDetailsEditor.Rows.ActualToBranchLength)
            IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.EquivalentToBranchLength, cooling * Convert.ToDouble(Parameter.Settings.OptionSetting.Specify.EquivalentFactor))
        End If
        ' The usage limit is re-evaluated without a capacity number once the detail values and
        ' lengths are in place. After that, the link label's Tag takes the project's link address
        ' and the parent is refreshed.
        _detailEditor.ChangeUsageLimit()
        LinkToolStripStatusLabel.Tag = Parameter.Project.UrlLinkAddress
        SetParentRefresh()
    End Sub

#End Region

#Region "計算連動"
    ''' <summary>
    ''' 32~38℃で65未満といった室内環境条件が設定された場合にシステムエラーとする
    ''' </summary>
    Private Function ValidateTemperature(ByVal t1 As Double, ByVal t2 As Double) As Boolean
        ' Returns True when the entry is rejected, after showing message 1103, and False
        ' otherwise. No check is made while Initializing or when either temperature is 0.
        If Initializing Then Return False
        If t1 = 0.0 OrElse t2 = 0.0 Then Return False

        Dim defaults = New Manager.DefaultManager().GetDefault
        ' The relative humidity derived from the dry and wet bulb temperatures must lie within the
        ' default room humidity range.
        Dim humidity As Double = GetHumidity(t1, t2)
        If Not defaults.RoomHumidity.Within(humidity) Then
            MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' 相対湿度(%)を計算します。
    ''' </summary>
    ''' <param name="t1">乾球温度</param>
    ''' <param name="t2">湿球温度</param>
    Private Function GetHumidity(ByVal t1 As Double, ByVal t2 As Double) As Double
        ' The temperatures are read in the unit chosen in the view options, so the same two
        ' numbers give a different humidity in ℃ than in °F.
        Return HumidityCalculater.GetHumidity(t1, t2, Parameter.Settings.OptionSetting.View.TemperatureUnit)
    End Function
    ''' <summary>
    ''' 32~38℃で65未満といった室内環境条件が設定された場合にシステムエラーとする
    ''' </summary>
    Private Function ValidateHumidity(ByVal t1 As Double, ByVal rh As Double) As Boolean
        ' Follows the same contract as ValidateTemperature: True means rejected with message 1103.
        ' Initializing, a 0 dry bulb or a 0 humidity skips the check.
        If Initializing Then Return False
        If t1 = 0.0 OrElse rh = 0.0 Then Return False

        Dim civilSetting = New Manager.TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(Parameter.Settings))
        ' The derived wet bulb is checked against the cooling wet range that covers all indoor
        ' models, not against the range of the current model type.
        Dim wet As Double = GetCoolingWet(t1, rh)
        If Not civilSetting.GetAllIndoorModelCoolingWetRange().Within(wet) Then
            MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' 湿球温度(℃),あるいは,(°F)を取得します。
    ''' </summary>
    ''' <param name="t1">乾球温度</param>
    ''' <param name="rh">相対湿度(%)</param>
    Private Function GetCoolingWet(ByVal t1 As Double, ByVal rh As Double) As Double
        ' As in GetHumidity, the view option's temperature unit is passed along, so the wet bulb
        ' comes back in the same unit as the dry bulb.
        Dim unit = Parameter.Settings.OptionSetting.View.TemperatureUnit
        Return HumidityCalculater.GetWetBulb(t1, rh, unit)
    End Function
#End Region
End Class
