' Handles the detail sheet of the indoor unit dialog. It reacts to cell clicks, selections and
' edits by validating temperatures and humidity, recalculating equivalent pipe lengths and
' capacity, and enabling or disabling cells, tool strip items and model radio buttons. Initialize
' loads the unit being created or edited into the shared _detailEditor, shows it through
' SetIndoorUnitData, and only then attaches the sheet handlers. The _updating flag is set while
' SetIndoorUnitData writes the sheet, and it makes the change handlers skip their checks and
' recalculation. IsSaved is cleared by edits and set again after a load or a save. Pretreatment
' asks whether to keep unsaved edits, and SetValues then checks the outdoor connection in
' CheckDisconnect, registers the unit, and refreshes the indoor list, the outdoor list and the
' owner window.
Imports VALRIVIA.Framework.Common.Utility
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Sheets

Partial Public Class IndoorUnitDialog
    Inherits BaseWindow

    ''' <summary>
    ''' Runs for clicks on notify cells of the detail sheet, and only the three PMV position rows
    ''' react. BeginUpdate, with EndUpdate in Finally, keeps the sheet from redrawing between the
    ''' paired writes, even when one of them throws.
    ''' </summary>
    Private Sub IndoorDataSheet_CellNotifyClick(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Try
            IndoorDataSheet.BeginUpdate()
            ' The PMV position rows behave as one exclusive choice, and the clicked row becomes 1.
            ' PMVHeight is editable for Upper and Lower. For InList it is zeroed, then disabled.
            If e.Position.Row = IndoorDetailsEditor.Rows.PMVPosUpper Then
                ' Writes go to column 0. Clicking Upper, for example, leaves Upper at 1 and sets
                ' InList and Lower to 0.
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosInList, 0)
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosLower, 0)
                IndoorDataSheet.ActiveCell.Value = 1
                IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.PMVHeight).Enabled = True
            ElseIf e.Position.Row = IndoorDetailsEditor.Rows.PMVPosInList Then
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosUpper, 0)
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosLower, 0)
                IndoorDataSheet.ActiveCell.Value = 1
                ' The value is cleared before the cell is disabled, so InList never keeps a height
                ' from an earlier Upper or Lower choice.
                IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.PMVHeight).Value = 0
                IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.PMVHeight).Enabled = False
            ElseIf e.Position.Row = IndoorDetailsEditor.Rows.PMVPosLower Then
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosUpper, 0)
                IndoorDataSheet.SetValue(0, IndoorDetailsEditor.Rows.PMVPosInList, 0)
                IndoorDataSheet.ActiveCell.Value = 1
                IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.PMVHeight).Enabled = True
            End If
        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches a combo selection in the detail sheet to the matching handler by row. Any
    ''' selection first marks the dialog unsaved, even on rows that no case handles.
    ''' </summary>
    Private Sub IndoorDataSheet_CellSelectedIndexChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Try
            IsSaved = False
            IndoorDataSheet.BeginUpdate()

            Select Case e.Position.Row
                ' 容量名称
                Case IndoorDetailsEditor.Rows.CapacityName
                    CapacityNameSelectedIndexChanged()
                    ' ManualInput runs after the capacity handler, so it acts on the sheet state
                    ' that handler leaves.
                    IndoorDataSheet.ManualInput()

                    ' グループ
                Case IndoorDetailsEditor.Rows.GroupType
                    GroupSelectedIndexChanged()

                    ' 熱源機器(マルチのとき)
                Case IndoorDetailsEditor.Rows.HeaderIndoorUnit
                    HeaderIndoorUnitIndexChanged()

                    ' リモコン
                Case IndoorDetailsEditor.Rows.RemoteControl1
                    RemoteControl1SelectedIndexChanged()

                    ' 加湿器タイプ
                Case 36
                    ' Row 36 is handled only by ManualInput, and no other handler runs for it.
                    IndoorDataSheet.ManualInput()

                    ' 電気ヒータータイプ
                Case IndoorDetailsEditor.Rows.HeaterFlag
                    HeaterFlagSelectedIndexChanged(e)
            End Select

        Catch ex As Exception
            ShowException(ex)
        Finally
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

    Private Sub IndoorDataSheet_CellTextChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        ' Any text change marks the dialog unsaved, so Pretreatment still asks before leaving even
        ' if the old value is typed back.
        IsSaved = False
    End Sub

    Private Sub IndoorDataSheet_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveCellEventArgs)
        Try
            ' Validate runs on every cell exit. Setting e.Cancel in either catch keeps the focus
            ' on the current cell until the input passes.
            _detailEditor.Validate()

        Catch ex As Sheets.InadequateInputException
            ' The value carried by the exception is written back into the cell named by its column
            ' and row, restoring that cell before the message is shown.
            ex.Sheets.Item(ex.Column, ex.Row).Value = ex.Sheets.CellValue
            ShowInputException(ex)
            e.Cancel = True

        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    Private Sub IndoorDataSheet_ValueChanging(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangingEventArgs)
        Try
            ' While SetIndoorUnitData writes the sheet, values pass unchecked, so loaded data is
            ' never rejected here.
            If _updating Then Return

            ' Only column 0 is checked. A cancelled change leaves the previous cell value in
            ' place.
            If e.Position.Column = 0 Then
                Dim humidifiyTemp As Double
                Select Case e.Position.Row
                    Case IndoorDetailsEditor.Rows.CoolingDry
                        Dim dryTemp As Double = Convert.ToDouble(e.Value)
                        humidifiyTemp = IndoorDataSheet.GetValue(Of Double)(e.Position.Column, IndoorDetailsEditor.Rows.CoolingWet)
                        ' CoolingDry may not be set below CoolingWet. For example, 20 entered with
                        ' CoolingWet at 22 is cancelled. A True result from ValidateTemperature
                        ' also cancels the change.
                        If dryTemp < humidifiyTemp Then
                            e.Cancel = True
                        ElseIf ValidateTemperature(dryTemp, humidifiyTemp) Then
                            e.Cancel = True
                        End If

                    Case IndoorDetailsEditor.Rows.CoolingWet
                        ' Here the entered value is the wet one, so the same rule is checked from
                        ' the other side. With CoolingDry at 27, for example, entering 28 is
                        ' cancelled.
                        Dim dryTemp As Double = IndoorDataSheet.GetValue(Of Double)(e.Position.Column, IndoorDetailsEditor.Rows.CoolingDry)
                        humidifiyTemp = Convert.ToDouble(e.Value)
                        If dryTemp < humidifiyTemp Then
                            e.Cancel = True
                        ElseIf ValidateTemperature(dryTemp, humidifiyTemp) Then
                            e.Cancel = True
                        End If

                    Case IndoorDetailsEditor.Rows.RoomHumidity
                        Dim dryTemp As Double = IndoorDataSheet.GetValue(Of Double)(e.Position.Column, IndoorDetailsEditor.Rows.CoolingDry)
                        Dim wetTemp As Double = Convert.ToDouble(e.Value)
                        ' A True result from ValidateHumidity cancels the entry. RoomHumidity is
                        ' checked against the current CoolingDry value.
                        If ValidateHumidity(dryTemp, wetTemp) Then
                            e.Cancel = True
                        End If

                End Select
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Propagates a committed value to the cells and settings that depend on it. Column 0 holds the
    ''' editable values, and in column 1 only rows 13 to 15 trigger a capacity search.
    ''' </summary>
    Private Sub IndoorDataSheet_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs)
        Try
            IsSaved = False

            If (e.Position.Column = 0) Then
                Select Case e.Position.Row
                    Case IndoorDetailsEditor.Rows.GroupType
                        ' 空の変更で、変更を伝搬させない
                    Case IndoorDetailsEditor.Rows.HeaderIndoorUnit
                        ' 空の変更で、変更を伝搬させない
                    Case 13, 14, 15, 20, 22, 23, 24, 25
                        ' 空の変更で、変更を伝搬させない

                    Case IndoorDetailsEditor.Rows.CapacityName
                        ' The order matters: usage limit, remote control combo, PMV availability
                        ' and accessories all follow the new capacity number. The submittal check
                        ' runs last because it reads the capacity cell again.
                        Dim capacityNo As Integer = IndoorDataSheet.GetValue(Of Integer)(e.Position)
                        _detailEditor.ChangeUsageLimit(capacityNo)
                        _detailEditor.SetRemoteControlCombo(_detailEditor.CurrentModelType, capacityNo)
                        _detailEditor.ChangePmvConnectable()
                        _detailEditor.AdjustAccessories()
                        ChangeSubmittalDocumentEnabled()

                    Case IndoorDetailsEditor.Rows.CoolingDry, IndoorDetailsEditor.Rows.CoolingWet
                        ' During a load the derived humidity is not recomputed, so the loaded
                        ' values stay as stored.
                        If Not _updating Then
                            _detailEditor.ChangeHumidity()
                            ReCalculateCapacity()
                        End If

                    Case IndoorDetailsEditor.Rows.RoomHumidity
                        If Not _updating Then
                            ' Humidity and wet temperature derive each other. A dry or wet edit
                            ' recomputes the humidity, and a humidity edit recomputes the wet
                            ' temperature.
                            _detailEditor.ChangeCoolingWet()
                            ReCalculateCapacity()
                        End If

                    Case IndoorDetailsEditor.Rows.HeatingWet
                        ReCalculateCapacity()

                    Case IndoorDetailsEditor.Rows.ActualToOutdoorLength
                        ' Each actual length drives its equivalent length. The equivalent value is
                        ' written first so the capacity search reads the updated length.
                        ReCalculateEquivalent(e.Position.Row, IndoorDetailsEditor.Rows.EquivalentToOutdoorLength)
                        ReCalculateCapacity()

                    Case IndoorDetailsEditor.Rows.ActualToBranchLength
                        ReCalculateEquivalent(e.Position.Row, IndoorDetailsEditor.Rows.EquivalentToBranchLength)
                        ReCalculateCapacity()

                    Case IndoorDetailsEditor.Rows.EquivalentToOutdoorLength, IndoorDetailsEditor.Rows.EquivalentToBranchLength
                        ReCalculateCapacity()

                    ' Row 21, which the connection checks read as the supply air volume, also
                    ' triggers a capacity search.
                    Case 21
                        ReCalculateCapacity()

                    Case IndoorDetailsEditor.Rows.FanSpeed
                        ReCalculateCapacity()

                    Case IndoorDetailsEditor.Rows.RemoteControl1, IndoorDetailsEditor.Rows.RemoteControl2
                        ' Changing either remote control rebuilds the combo of the other one.
                        UpdateOtherRemoconComboEditor(e.Position)

                End Select

            ElseIf e.Position.Column = 1 Then
                Select Case e.Position.Row
                    ' When a column 1 value in rows 13 to 15 changes, a suitable capacity is
                    ' searched again. This is skipped if the editor has not been created yet.
                    Case 13, 14, 15
                        ' 絶対湿度入力で差異に引っかからずテーブル表示が変わったとき
                        If _detailEditor IsNot Nothing Then
                            _detailEditor.ChangeToSuitableCapacity()
                        End If

                    Case Else
                        ' NOP
                End Select
            End If

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the project link held in the label Tag. An empty tag, a relative address, or any
    ''' scheme other than http and https does nothing.
    ''' </summary>
    Private Sub LinkToolStripStatusLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkToolStripStatusLabel.Click
        Try
            ' DirectCast expects the Tag, which Initialize sets, to be a string whenever it is
            ' present.
            Dim url As String = If(LinkToolStripStatusLabel.Tag IsNot Nothing, DirectCast(LinkToolStripStatusLabel.Tag, String), String.Empty)
            Dim linkUri As Uri = Nothing
            If Not String.IsNullOrEmpty(url) _
               AndAlso Uri.TryCreate(url, UriKind.Absolute, linkUri) _
               AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps) Then
                ' Process.Start hands the address to the shell, which opens it with the default
                ' handler for the scheme.
                Process.Start(url)
            End If

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' Sets up the dialog in a fixed order: base setup, the detail editor, the model radio
        ' buttons, the loaded unit and control states, and only then the sheet event handlers.
        MyBase.Initialize()

        IndoorDataSheet.MessageManager = MessageManager

        '全属性共通変更差異項目
        _detailEditor = New IndoorDetailsEditor(IndoorDataSheet, Parameter.Settings, Parameter.Equipment)
        ' The editor must exist before SetIndoorUnitData and ChangeControlEnabled below, because
        ' both read its EditIndoor.
        _detailEditor.Initialize()

        Dim bmsManager As New Midarel.Manager.BmsManager
        ' With no BMS entity, model visibility and the humidifier and heater rows are left as they
        ' are.
        Dim bmsEntity As BmsEntity = bmsManager.GetBmsEntity(Parameter.Settings.CentralControllerSetting.BmsSystem)

        ' イベントの記述
        Dim handler As EventHandler = AddressOf IndoorRadioButton_CheckedChanged

        For Each ctrl As Control In IndoorUnitFlowLayoutPanel.Controls
            If TypeOf ctrl Is RadioButton Then

                ' Each radio button name ends in two digits that give its model type. A name
                ' ending in 07, for example, maps to ModelTypes value 7, and a non-digit ending
                ' makes Integer.Parse throw.
                With CType(ctrl, RadioButton)
                    ' イベントの設定
                    AddHandler .CheckedChanged, handler

                    ' 表示コントロールの設定
                    Dim modelType As ModelTypes = CType(Integer.Parse(.Name.Substring(.Name.Length - 2)), ModelTypes)
                    Dim indoorModel As IndoorModel = Parameter.Equipment.GetIndoorModel(modelType)
                    If indoorModel Is Nothing = False Then
                        IndoorToolTip.SetToolTip(ctrl, indoorModel.Name)
                        Select Case modelType
                            Case ModelTypes.IFRA
                                ' IFRA and IFDDC swap their button image by customer, and the
                                ' other types keep the image already set on the button.
                                .Image = If(Parameter.Settings.Customer = "NorthAmerica", My.Resources.DxIFRA, My.Resources.DxIFTA)
                            Case ModelTypes.IFDDC
                                .Image = If(Parameter.Settings.Customer = "NorthAmerica", My.Resources.DxIF0to10, My.Resources.DxIFDDC)
                        End Select
                    Else
                        ' A model missing from the equipment data is hidden. The BMS check below
                        ' then skips it, because that check tests Visible first.
                        .Visible = False
                    End If

                    ' BMS接続可不可にて表示
                    If .Visible AndAlso bmsEntity IsNot Nothing Then
                        .Visible = bmsEntity.ConnectableIndoorModel.Contains(modelType)
                    End If
                End With
            End If
        Next

        ' 選択されたオプションから仕様設定
        _detailEditor.EditIndoor = If((_mode = EditMode.Create), CreateIndoor(), _indoorListEditor.GetValue())
        ' EditIndoor is a new unit in Create mode and the selected list row otherwise. It must be
        ' set before the sheet is filled and before the control states are computed from it.
        SetIndoorUnitData()
        ChangeControlEnabled()

        ' 提出用図書設定
        ChangeSubmittalDocumentEnabled()

        ' 加温器タイプは加湿器が可能な時のみ
        If bmsEntity IsNot Nothing Then
            ' Rows 34 and 35 follow the humidifier flag, and rows 37 and 38 follow the heater
            ' flag. Without a BMS entity they stay visible.
            IndoorDataSheet.Rows(34).Hidden = Not bmsEntity.IsConnectableHumidifier
            IndoorDataSheet.Rows(35).Hidden = Not bmsEntity.IsConnectableHumidifier

            IndoorDataSheet.Rows(37).Hidden = Not bmsEntity.IsConnectableHeater
            IndoorDataSheet.Rows(38).Hidden = Not bmsEntity.IsConnectableHeater
        End If

        ' The link label reads this Tag when it is clicked.
        LinkToolStripStatusLabel.Tag = Parameter.Project.UrlLinkAddress

        ' シートのイベントは読込みが済んでから登録する
        AddHandler IndoorDataSheet.CellNotifyClick, AddressOf IndoorDataSheet_CellNotifyClick
        ' SetIndoorUnitData and the row hiding run before these lines, so their writes raise none
        ' of these handlers.
        AddHandler IndoorDataSheet.CellCheckedChanged, AddressOf IndoorDataSheet_CellCheckedChanged
        AddHandler IndoorDataSheet.CellSelectedIndexChanged, AddressOf IndoorDataSheet_CellSelectedIndexChanged
        AddHandler IndoorDataSheet.LeaveCell, AddressOf IndoorDataSheet_LeaveCell
        AddHandler IndoorDataSheet.ValueChanging, AddressOf IndoorDataSheet_ValueChanging
        AddHandler IndoorDataSheet.ValueChanged, AddressOf IndoorDataSheet_ValueChanged
    End Sub

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Clear()
        ' Resets every model radio button, and other controls in the panel are skipped.
        For Each ctrl As Control In IndoorUnitFlowLayoutPanel.Controls
            Dim radio As RadioButton = TryCast(ctrl, RadioButton)
            If radio IsNot Nothing Then
                radio.BackColor = Control.DefaultBackColor
                radio.Checked = False
            End If
        Next

        '' コンボエディターをクリア
        _detailEditor.CurrentModelType = 0
        _detailEditor.Clear()
    End Sub

    ''' <summary>
    ''' コントロールの有効無効設定
    ''' </summary>
    ''' <remarks>機種・長さ変更時はコンボボックスの要素が変わる</remarks>
    Private Sub ChangeControlEnabled()
        '' メニュー、ツールボタン
        ChangeToolStripEnabled()

        '' セルの入力可能設定
        ChangeLengthCellEnabled()

        '' モデルの入力可能設定
        ChangeModelEnabled()
    End Sub

    ''' <summary>
    ''' ツールボックス設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeToolStripEnabled()
        '' 作成可能
        OperationCreateToolStripMenuItem.Enabled = _indoorListEditor.CanAdd
        ' Each tool button mirrors its menu item, so only the menu item values are computed from
        ' the list editor.
        CreateToolStripButton.Enabled = OperationCreateToolStripMenuItem.Enabled

        '' 室内機の選択は単一
        Dim isSingle As Boolean = (_mode = EditMode.Normal)

        '' コピー可能
        OperationCopyToolStripMenuItem.Enabled = isSingle And _indoorListEditor.CanCopy
        ' Copy and multi-copy share one condition: Normal mode with a single unit, and a list that
        ' allows copying.
        OperationMultiCopyToolStripMenuItem.Enabled = OperationCopyToolStripMenuItem.Enabled
        CopyToolStripButton.Enabled = OperationCopyToolStripMenuItem.Enabled
        MultiCopyToolStripButton.Enabled = OperationCopyToolStripMenuItem.Enabled

        '' 上下移動可能
        OperationUpToolStripMenuItem.Enabled = _indoorListEditor.CanUp
        UpToolStripButton.Enabled = OperationUpToolStripMenuItem.Enabled
        OperationDownToolStripMenuItem.Enabled = _indoorListEditor.CanDown
        DownToolStripButton.Enabled = OperationDownToolStripMenuItem.Enabled

    End Sub

    ''' <summary>
    ''' 配管長が他機種連動しない場合に配管長セルの入力可能かを設定
    ''' </summary>
    ''' <remarks>配管長が機種に依存しないことにより、連動しないことをユーザへ明示するために利用</remarks>
    Private Sub ChangeLengthCellEnabled()
        ' 機種の連動による更新を抑制している場合の配管長が、
        ' 入力可能となるケースに当てはまるか
        Dim isLocked As Boolean = _detailEditor.EditIndoor.DrawParentKey.StartsWith("O")

        ' With the factor check on and an unlocked unit, for example, the equivalent cells are
        ' disabled while the actual cells stay editable. A key starting with "O" disables all four
        ' cells.
        Dim enabled As Boolean = Not Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck AndAlso Not isLocked

        ' 機種の連動による更新を抑制している場合の配管長が、
        ' 入力可能となるケースに当てはまっていれば、配管長の入力を可能とする
        IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.EquivalentToBranchLength).Enabled = enabled
        ' The equivalent lengths are computed from the actual ones when the factor check is on,
        ' so they are editable only when it is off and the unit is not locked.
        IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.EquivalentToOutdoorLength).Enabled = enabled

        ' 機種の連動による更新を抑制している場合は、
        ' 相当長を編集不可とし、抑制していない場合は編集可能とする
        IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.ActualToBranchLength).Enabled = Not isLocked
        IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.ActualToOutdoorLength).Enabled = Not isLocked
    End Sub

    ''' <summary>
    ''' モデルが入力可能かを設定
    ''' </summary>
    ''' <remarks>モデルが不活性でも連動自体は発生している</remarks>
    Private Sub ChangeModelEnabled()
        ' 現在の屋外機(ゾーン未設定の場合存在しない)
        Dim outdoorSetting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(_detailEditor.EditIndoor.OutdoorUnitNo)
        ' The outdoor details stay Nothing when the unit has no outdoor setting, which relaxes the
        ' radio button rule below.
        Dim outdoor As OutdoorDetails = Nothing
        If outdoorSetting IsNot Nothing Then
            outdoor = New OutdoorDetails(outdoorSetting, Parameter.Settings, Parameter.Equipment)
        End If

        '機種の連動による更新を抑制している場合は、モデルを編集不可とし、抑制していない場合は編集可能とする
        IndoorUnitFlowLayoutPanel.Enabled = Not _detailEditor.EditIndoor.DrawParentKey.StartsWith("O")

        '' 機種ラジオボタンが選択可能か
        For Each capacityRadioButton As RadioButton In IndoorUnitFlowLayoutPanel.Controls.OfType(Of RadioButton)
            ' The two-digit name suffix gives the model type, as in Initialize.
            Dim modelType As ModelTypes = CType(Integer.Parse(capacityRadioButton.Name.Substring(capacityRadioButton.Name.Length - 2)), ModelTypes)

            Dim capacityList As IEnumerable(Of IndoorCapacity) = _detailEditor.GetSelectableCapacity(modelType)

            ' A button is usable only if its model has a selectable capacity and, when an outdoor
            ' unit is set, that unit can connect the model.
            If outdoor IsNot Nothing Then
                ' 屋外機設定済み
                ' 容量あり     つながる
                capacityRadioButton.Enabled = capacityList.Count <> 0 _
                                              AndAlso outdoor.IsConnectableIndoorModel(modelType)
            Else
                ' 屋外機未設定
                ' 容量あり
                capacityRadioButton.Enabled = capacityList.Count <> 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' 提出用図書設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeSubmittalDocumentEnabled()
        ' Reads the capacity from the sheet rather than from the stored unit, so the enabled state
        ' follows unsaved selections.
        Dim capacityNo As Integer = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.CapacityName)
        Dim indoorCapacity As IndoorCapacity = Parameter.Equipment.GetIndoorCapacity(_detailEditor.CurrentModelType, capacityNo)
        ' Stays disabled when the model and capacity resolve to no capacity entry, or when the
        ' recognizer finds no documents for it.
        ToolSubmittalDocumentToolStripMenuItem.Enabled = indoorCapacity IsNot Nothing AndAlso Submittal.SubmittalFileRecognizer.Recognize(indoorCapacity, True).Any()
        SubmittalDocumentToolStripButton.Enabled = ToolSubmittalDocumentToolStripMenuItem.Enabled
    End Sub

    ''' <summary>
    ''' 検討指定・エラー検出
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check()
        ' Delegates review and error detection to the editor. Pretreatment calls it before
        ' SetValues.
        _detailEditor.Check()
    End Sub

    ''' <summary>
    ''' 設定値反映
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetValues() As Boolean
        ' 組合せ上、室内機を変更する余地があるかチェック
        If CheckDisconnect() = False Then
            ' A refused connection change stops the save before anything is registered.
            Return False
        End If

        ' 連動する室内機の直列表示用
        ' 反映前に取得しておく
        Dim newlyEditIndoor As New IndoorDetails(_detailEditor.EditIndoor, Parameter.Settings, Parameter.Equipment)
        ' The followers are captured before Regist changes the editing unit, so UpdateFollowers
        ' gets them as they stood before the edit.
        Dim renamedIndoors As New List(Of IndoorSetting)(newlyEditIndoor.Followors)

        ' 室内機データに反映
        _detailEditor.Regist()

        ' The list rows are refreshed after Regist, so they show the registered values.
        UpdateFollowers(renamedIndoors)

        ' 更新した配管長を室外機一覧に伝播
        Dim outdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
        ' The outdoor list row is refreshed only when that list exists and the current outdoor
        ' number resolves to a setting.
        If _outdoorListEditor IsNot Nothing AndAlso outdoor IsNot Nothing Then
            _outdoorListEditor.SetRow(_currentOutdoorNo)
        End If

        '' モード単一
        _mode = EditMode.Normal
        ' Reloading in Normal mode redraws the sheet from the registered unit and sets IsSaved.
        SetIndoorUnitData()

        '' コントロール活性状態の再設定
        ChangeControlEnabled()

        '' 室内機一覧表示を更新
        SetParentRefresh(False)
        ' The owner window is marked unsaved by the call above, while the dialog itself is marked
        ' saved here.
        IsSaved = True

        Return True
    End Function

    ''' <summary>
    ''' 組合せ上、室内機を変更し、室外機との接続が解除される場合に処理を継続するか判定
    ''' </summary>
    ''' <returns>True: 室内機を変更し、接続が解除される</returns>
    ''' <remarks></remarks>
    Private Function CheckDisconnect() As Boolean
        ' 連動によって室内機が増えることはない
        ' 屋外機接続点を超過するような変更であるか

        ' 未接続の場合は常にOK
        If _detailEditor.EditIndoor.OutdoorUnitNo <= 0 Then
            ' Returns True when the change may proceed, and False when it is refused or fails a
            ' check. A unit with no outdoor number passes at once.
            Return True
        Else
            ' 容量NO「-1」でなければ未接続でないため、接続点の検証を行う
            Dim currentValue As Integer = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.CapacityName)
            ' A capacity cell holding -1 marks the unit as unconnected, so it passes here, before
            ' any capacity or port check runs.
            If currentValue = -1 Then
                Return True
            End If
        End If

        ' 変更前室内機保持
        Dim oldIndoor As IndoorSetting = CType(_detailEditor.EditIndoor.Clone, IndoorSetting)
        ' newIndoor is the same object as EditIndoor, so the trial edits it in place.
        Dim newIndoor As IndoorSetting = _detailEditor.EditIndoor

        ' 変更後室内機生成
        _detailEditor.GetValue(_detailEditor.EditIndoor, False)

        ' 機種の更新
        newIndoor.ModelType = _detailEditor.CurrentModelType

        Try
            ' 屋外機取得(存在しなければ終了)
            Dim oldOutdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(newIndoor.OutdoorUnitNo)
            If oldOutdoor Is Nothing Then
                Return False
            End If
            ' 変更後の屋外機新室外機を生成
            Dim newOutdoor As New OutdoorDetails(oldOutdoor, Parameter.Settings, Parameter.Equipment)

            ' 接続チェック
            Select Case newIndoor.ModelType
                ' The DxIFRA check throws on failure. An exception from any check leaves this
                ' method after Finally has restored the unit.
                Case ModelTypes.ExternalAirFresh
                    CheckChangeToFreshAir(newIndoor, newOutdoor)
                Case ModelTypes.TempHotWater
                    CheckChangeToHotWater(newIndoor, newOutdoor)
                Case ModelTypes.IFRA
                    CheckChangeToDxIFRA(newIndoor, oldOutdoor)
                Case Else
                    CheckBetweenHotWaterAndIndoor(newIndoor, newOutdoor)
            End Select
            ' 容量セット
            Dim connectResult As ConnectingResult = newOutdoor.UpdateSelectedCapacity()
            ' UpdateSelectedCapacity runs on the trial outdoor details, which the fresh air check
            ' may have set to a rate of 100. Only a successful connection can lead to True.
            If connectResult = ConnectingResult.SuccessConnect Then
                ' If the divided capacity check fails, message 609 asks the user, and Yes still
                ' accepts the change. No falls through to the final Return False.
                If newOutdoor.CheckDivideCapacity Then
                    Return True
                Else
                    If MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Return True
                    End If
                End If
            Else
                ' 接続チェックエラー
                IndoorDataSheet.SetActivePosition(0, IndoorDetailsEditor.Rows.CapacityName)
                ' The capacity cell is activated so the user can pick another capacity. The
                ' message is chosen by result, and the margin note is added only when margin
                ' checking is on.
                Dim message As String = String.Empty
                If connectResult = ConnectingResult.ExceedCapacity Then
                    message = MessageManager.GetMessage(605)
                    If Parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck Then
                        message &= vbCrLf & MessageManager.GetMessage(614, Parameter.Settings.OptionSetting.Specify.ConnectingMargin)
                    End If
                ElseIf connectResult = ConnectingResult.ExceedPort Then
                    message = MessageManager.GetMessage(610)
                ElseIf connectResult = ConnectingResult.ExceedHotwaterCapacitySum Then
                    message = MessageManager.GetMessage(615)
                End If
                MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Finally
            ' Restoring here leaves EditIndoor unchanged by the trial whatever the outcome. Regist
            ' in SetValues makes the real change.
            newIndoor.CopyFrom(oldIndoor)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' 比較機種が新外気の場合の接続チェック
    ''' </summary>
    Private Sub CheckChangeToFreshAir(ByVal indoor As IndoorSetting, ByVal outdoor As OutdoorDetails)
        ' 外気処理風量はテーブルにデータセットした後の最新の状態を取得する
        Dim supplyAirVolume As Double = IndoorDataSheet.GetValue(Of Double)(0, 21)
        ' The horsepower comes from the capacity table entry for the trial model and capacity.
        Dim horsePower As Double = Parameter.Equipment.GetIndoorCapacity(CInt(indoor.ModelType), indoor.CapacityNo).HorsePower
        ' 室内機が接続可能かチェック
        IntegrityChecker.CheckChangeFreshAir(indoor.ModelID, horsePower, supplyAirVolume, outdoor, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        ' The fresh air case forces the trial outdoor rate to 100. When the outdoor list is open,
        ' it also writes the percent into column 6 of that list's active row.
        If outdoor.MaxSelectionRate <> 100 Then
            ' 室外機仕様容量制限
            outdoor.MaxSelectionRate = 100
            If _outdoorListEditor IsNot Nothing Then
                _outdoorListEditor.Sheets.SetValue(6, _outdoorListEditor.Sheets.ActivePosition.Row, outdoor.MaxSelectionRatePercent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 比較機種が新給湯の場合の接続チェック
    ''' </summary>
    Private Sub CheckChangeToHotWater(ByVal indoor As IndoorSetting, ByVal outdoor As OutdoorDetails)
        ' 外気処理風量はテーブルにデータセットした後の最新の状態を取得する
        Dim supplyAirVolume As Double = IndoorDataSheet.GetValue(Of Double)(0, 21)
        ' Uses the same row 21 value and horsepower lookup as the fresh air check, but leaves the
        ' selection rate as it is.
        Dim horsePower As Double = Parameter.Equipment.GetIndoorCapacity(CInt(indoor.ModelType), indoor.CapacityNo).HorsePower
        ' 室内機が接続可能かチェック
        IntegrityChecker.CheckChangeHotWater(indoor.ModelID, horsePower, supplyAirVolume, outdoor, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
        ' 仕様容量制限は無し
    End Sub

    ''' <summary>
    ''' 比較機種がIFRAの場合の接続チェック
    ''' </summary>
    Private Sub CheckChangeToDxIFRA(ByVal indoor As IndoorSetting, ByVal outdoor As OutdoorSetting)
        ' This check takes the outdoor setting itself rather than the trial details.
        Dim connectingResult As Result(Of Unit, DxIFRAConnectingException) =
            IntegrityChecker.CheckDxIFRAConnect(outdoor, New IndoorSetting() {}, Parameter.Settings, Parameter.Equipment)

        ' Success does nothing. A failure rethrows its exception, so CheckDisconnect ends through
        ' its Finally block.
        connectingResult.Match(
            Sub(__)
            End Sub,
            Sub(ex As DxIFRAConnectingException)
                Throw ex
            End Sub)
    End Sub

    ''' <summary>
    ''' 給湯と室内機間の接続チェック
    ''' </summary>
    Private Sub CheckBetweenHotWaterAndIndoor(ByVal indoor As IndoorSetting, ByVal outdoor As OutdoorDetails)
        ' Only an outdoor unit with a hot water module connected gets this extra check; otherwise
        ' the change passes here.
        If outdoor.IsConnectedHotWaterModule() Then
            ' 外気処理風量はテーブルにデータセットした後の最新の状態を取得する
            Dim supplyAirVolume As Double = IndoorDataSheet.GetValue(Of Double)(0, 21)
            ' 給湯器が接続済みだった場合は給湯と室内機間の接続チェックも行う
            IntegrityChecker.CheckBetweenHotWaterAndIndoor(indoor.No, outdoor, supplyAirVolume, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
        End If
    End Sub

    ''' <summary>
    ''' Refills the capacity, remote control and header indoor combos for a given model and
    ''' capacity.
    ''' </summary>
    Private Sub SetComboEditor(ByVal modelType As Integer, ByVal capacityNo As Integer)
        '' 容量コンボ
        _detailEditor.SetCapacityCombo(modelType)

        '' リモコン
        ' 既存のリモコン番号を取得して再反映
        Dim currentIndex As Integer = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.HeaderIndoorUnit)
        ' HeaderIndoorUnit holds the header indoor index. When it resolves to an existing unit,
        ' that unit's model and capacity drive the remote combo.
        Dim currentIndoor As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(currentIndex)
        If currentIndoor IsNot Nothing Then
            _detailEditor.SetRemoteControlCombo(currentIndoor.ModelType, currentIndoor.CapacityNo)
        Else
            ' 新規作成の場合は、渡された内容で設定
            _detailEditor.SetRemoteControlCombo(modelType, capacityNo)
        End If

        '' 熱源機器(室内機)
        _detailEditor.SetHeaderIndoorCombo()
    End Sub

    ''' <summary>
    ''' 室内機情報セット
    ''' </summary>
    ''' <remarks>アクティブセルが変わっても、Valueは変わらない。</remarks>
    Private Sub SetIndoorUnitData()
        ' Guards against reentry, so a nested call during a load returns at once. The flag also
        ' makes the sheet handlers skip their checks.
        If _updating Then Return
        _updating = True
        Try
            IndoorDataSheet.BeginUpdate()

            ' Clear unchecks every radio button, so the True assignment below is always a change.
            Clear()
            If _detailEditor.EditIndoor Is Nothing = False Then
                Dim modelControl As Control = GetIndoorModelControl(_detailEditor.EditIndoor.ModelType)
                If TypeOf modelControl Is RadioButton Then
                    With CType(modelControl, RadioButton)
                        ' 全室内機のNo
                        .Checked = False
                        ' Checking the button raises CheckedChanged, which the handler attached in
                        ' Initialize reacts to, before the values are written.
                        .Checked = True
                        ' The sheet row index is zero-based, so the number column shows it plus
                        ' one.
                        _detailEditor.SetNoColumn(IndoorDataSheet, _indoorListEditor.Sheets.ActivePosition.Row + 1)
                    End With
                End If

                ' コントロールに値を設定
                _detailEditor.SetValue()
            Else
                ' With no unit, the number is the one after the existing list rows; with 5 rows it
                ' shows 6.
                _detailEditor.SetNoColumn(IndoorDataSheet, _indoorListEditor.Sheets.Rows.Count + 1)
            End If

            ' IsSaved is set inside Try, so it keeps its previous value if loading throws.
            IsSaved = True
        Finally
            ' Finally always clears the flag and ends the update, so a failed load does not leave
            ' the handlers skipping their checks.
            _updating = False
            IndoorDataSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' リモコンのコンボボックスを設定
    ''' </summary>
    ''' <param name="changeCellPosition"></param>
    ''' <remarks></remarks>
    Private Sub UpdateOtherRemoconComboEditor(ByVal changeCellPosition As GrapeCity.Win.ElTabelle.Position)
        ' リモコン１,２の判定
        Dim targetRemoconIndex As Integer = If(changeCellPosition.Row = IndoorDetailsEditor.Rows.RemoteControl1, 2, 1)
        ' The target remote's row is read, so its current code key is passed along with the
        ' changed value.
        Dim selectRemoconIndex As Integer = If(targetRemoconIndex = 1, IndoorDetailsEditor.Rows.RemoteControl1, IndoorDetailsEditor.Rows.RemoteControl2)

        ' 容量NoとリモコンのコードキーとSNコードを取得
        Dim selectCapacityNo As Integer = IndoorDataSheet.GetValue(Of Integer)(changeCellPosition.Column, IndoorDetailsEditor.Rows.CapacityName)
        Dim selectRemoconCordKey As Integer = IndoorDataSheet.GetValue(Of Integer)(changeCellPosition.Column, selectRemoconIndex)
        ' The changed cell's own value is passed as the SN code.
        Dim currentRemoconSnCode As Integer = IndoorDataSheet.GetValue(Of Integer)(changeCellPosition)

        ' 変更した方のリモコンコンボボックスがnothingのときはもう片方のリモコンコンボボックスを使用不可にする
        _detailEditor.SetRemoteControlCombo(CInt(_detailEditor.CurrentModelType), selectCapacityNo, targetRemoconIndex, selectRemoconCordKey, currentRemoconSnCode)

        If changeCellPosition.Row = IndoorDetailsEditor.Rows.RemoteControl1 Then
            Dim currentRemoconCode As Integer = IndoorDataSheet.GetValue(Of Integer)(changeCellPosition)
            ' Only RemoteControl1 gates the other row: a code of 0 disables RemoteControl2.
            IndoorDataSheet.Item(0, IndoorDetailsEditor.Rows.RemoteControl2).Enabled = currentRemoconCode <> 0
        End If
    End Sub

    ''' <summary>
    ''' 連動する室内機の直列表示用のデータをEquipmentListに設定する
    ''' </summary>
    ''' <param name="followers">直列表示すべき室内機リスト</param>
    ''' <remarks></remarks>
    Private Sub UpdateFollowers(ByVal followers As IEnumerable(Of IndoorSetting))

        ' EquipmentListに連動する室内機の反映
        Try
            ' BeginUpdate, with EndUpdate in Finally, batches the list writes into one redraw.
            _indoorListEditor.Sheets.BeginUpdate()

            ' 室内機の反映
            For Each follower As IndoorSetting In followers
                ' Each follower's row is found by its ID in column 0 and overwritten with that
                ' follower's settings.
                Dim no As Integer = _indoorListEditor.Sheets.GetIDRow(0, follower.ModelID)
                _indoorListEditor.SetData(no, follower)
            Next

            ' 変更を行った室内機のインデックス行
            Dim rowIndex As Integer
            If (_mode = EditMode.Normal) Then
                rowIndex = _indoorListEditor.Sheets.GetIDRow(0, _detailEditor.EditIndoor.No)
            Else
                ' Outside Normal mode, the edited unit is the last zone child; with 8 children it
                ' is row 7.
                rowIndex = Parameter.Settings.ZoneSetting.Children.Count - 1
            End If
            ' A negative index, as when no row matches, skips both the write and the selection.
            If (rowIndex >= 0) Then
                _indoorListEditor.SetData(rowIndex, _detailEditor.EditIndoor)
                _indoorListEditor.Sheets.SetSelectedRange(rowIndex, rowIndex)
            End If
        Finally
            _indoorListEditor.Sheets.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' 表示更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetParentRefresh()
        ' Passing Nothing refreshes the owner without touching its saved state.
        SetParentRefresh(Nothing)
    End Sub

    ''' <summary>
    ''' 保存状態を設定し、表示を更新する
    ''' </summary>
    ''' <param name="isSaved">保存状態。Nothingで変更なし</param>
    ''' <remarks></remarks>
    Private Sub SetParentRefresh(ByVal isSaved As Boolean?)
        ' Only a BaseWindow owner is refreshed. With any other owner, or none, nothing happens.
        Dim ownerWindow As BaseWindow = TryCast(Me.Owner, BaseWindow)
        If ownerWindow IsNot Nothing Then
            ownerWindow.SetRefresh()
            ownerWindow.IsRefresh = True
            If isSaved.HasValue Then
                ownerWindow.IsSaved = isSaved.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the dialog may move on from unsaved edits. True lets it proceed, and False
    ''' keeps it open.
    ''' </summary>
    Private Function Pretreatment() As Boolean
        ' A saved state skips the prompt entirely.
        If IsSaved Then Return True

        ' 保存するかの確認表示
        Dim response As DialogResult = ShowUnitConfirmMessage(500, MessageBoxButtons.YesNoCancel)
        Select Case response
            ' Yes and OK run the checks and then the save. SetValues returning False, for example
            ' on a refused connection, stops the caller.
            Case System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Yes
                ' 検討指定・エラー検出
                Check()

                '' 設定値反映
                Return SetValues()

            Case System.Windows.Forms.DialogResult.No
                ' No discards the edits and lets the caller proceed.
                Return True

            Case System.Windows.Forms.DialogResult.Cancel
                Return False

            Case Else
                ' Any answer outside the three buttons shown is treated as an error.
                Throw New InvalidOperationException()
        End Select
    End Function

    ''' <summary>
    ''' 相当長の再計算
    ''' </summary>
    ''' <param name="actualRow"></param>
    ''' <param name="equivalentRow"></param>
    ''' <remarks></remarks>
    Private Sub ReCalculateEquivalent(ByVal actualRow As Integer, ByVal equivalentRow As Integer)
        ' With the factor check off, the equivalent length is left as entered, and
        ' ChangeLengthCellEnabled makes it editable in that case.
        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck = False Then Return
        Dim actualLength As Double = IndoorDataSheet.GetValue(Of Double)(0, actualRow)
        ' An actual length of 10 with a factor of 1.2, for example, writes 12 into the equivalent
        ' row of column 0.
        IndoorDataSheet.SetValue(0, equivalentRow, actualLength * Convert.ToDouble(Parameter.Settings.OptionSetting.Specify.EquivalentFactor))
    End Sub

    ''' <summary>
    ''' 取得済みの能力を元に当てはまる容量を再度探す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReCalculateCapacity()
        ' Returns without action until Initialize has created the editor.
        If _detailEditor Is Nothing = False Then
            ' The usage limit is refreshed for the capacity currently in the sheet.
            Dim unitCapacity As Integer = IndoorDataSheet.GetValue(Of Integer)(0, IndoorDetailsEditor.Rows.CapacityName)
            ' The usage limit is always refreshed. The capacity is searched again only when the
            ' CapacityAuto flag is set.
            _detailEditor.ChangeUsageLimit(unitCapacity)
            If IndoorDataSheet.GetValue(Of Boolean)(0, IndoorDetailsEditor.Rows.CapacityAuto) Then
                ' アッパー優先
                _detailEditor.ChangeToSuitableCapacity()
            End If
        End If
    End Sub
End Class
