' Drives the wizard step where indoor units are connected to or disconnected from the active
' outdoor unit, using three sheets: outdoor units, indoor units connected to the active outdoor
' row, and indoor units still selectable. Initialize builds one list editor per sheet and loads
' them. Connect and disconnect go through SetChildIndoorItem, which runs count, fresh-air,
' hot-water and capacity checks before moving rows between sheets. Successful moves and cooling
' changes copy the three sheets' selections into _viewState and store it in _solver for undo and
' redo. Cooling temperature edits are checked in the ValueChanged handler, then applied or
' reverted later through BeginInvoke once the event has returned.
#Region "using"

Imports System.Drawing.Drawing2D

Imports Midarel.Common.Util
Imports Midarel.Entity
Imports Midarel.Manager
Imports Midarel.St.Entity
Imports Midarel.St.Memento
Imports Midarel.Common

Imports VALRIVIA.Framework.Util
Imports Midarel.St.Common
Imports Midarel.St.Sheets
Imports Midarel.St.Messages
Imports Midarel.St.Properties
Imports Midarel.St.Converters
Imports Midarel.St.Calculater
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Manager
Imports GrapeCity.Win.ElTabelle
#End Region

Partial Public Class UnitConnectionWindow
    Inherits WizardWindow


    ''' <summary>
    ''' Builds the three list editors first, since every later step reads the sheets through them.
    ''' Outdoor values are loaded before SetIndoorLists because SetConnectedIndoorLists reads the
    ''' active outdoor row. ChangeControlEnabled runs last so button states reflect the loaded rows.
    ''' If InitializeState has not run yet, _solver is Nothing and undo and redo stay disabled.
    ''' </summary>
    Protected Overrides Sub Initialize()

        MyBase.Initialize()

        '連結用コレクション
        _connectedListEditor = New Sheets.IndoorListEditor(Me.ConnectedSheet, Parameter.Settings, Parameter.Equipment)
        _selectableListEditor = New Sheets.IndoorListEditor(Me.SelectableSheet, Parameter.Settings, Parameter.Equipment)
        _outdoorListEditor = New Sheets.OutdoorListEditor(Me.OutdoorSheet, Parameter.Settings, Parameter.Equipment)

        _connectedListEditor.ChangeSheetStyle()
        _selectableListEditor.ChangeSheetStyle()
        _outdoorListEditor.ChangeSheetStyle()

        Me.ConnectedSheet.SheetType = UI.Forms.Control.SettingSheet.SheetTypes.Connect
        Me.SelectableSheet.SheetType = UI.Forms.Control.SettingSheet.SheetTypes.Selectable

        '機器リストの設定
        _outdoorListEditor.SetValue()
        Me.SetIndoorLists()

        '温度設定
        Me.SetOutdoorTemperature()

        ' Cell 0,0 is selected only when rows exist, because an empty sheet has no such cell; the
        ' same guard is repeated for each sheet.
        If Me.OutdoorSheet.Rows.Count > 0 Then
            Me.OutdoorSheet.SetSelectedRange(0, 0)
        End If

        If Me.ConnectedSheet.Rows.Count > 0 Then
            Me.ConnectedSheet.SetSelectedRange(0, 0)
        End If

        If Me.SelectableSheet.Rows.Count > 0 Then
            Me.SelectableSheet.SetSelectedRange(0, 0)
        End If

        '自動算定列の表示/非表示設定
        Dim manager As New BmsManager
        ' The BMS entity is looked up from the central controller's BMS system. Column 11 of the
        ' outdoor sheet stays visible only when that entity allows a selectable power supply.
        Dim bmsEntity As Midarel.Entity.BmsEntity = manager.GetBmsEntity(Parameter.Settings.CentralControllerSetting.BmsSystem)

        Me.OutdoorSheet.Columns(11).Hidden = Not bmsEntity.IsSelectablePowerSupply

        ChangeControlEnabled()
        SetMenuItemCheck()

    End Sub

    ''' <summary>
    ''' Reads the undo depth from the UndoLimit app setting; Integer.Parse throws if it is missing
    ''' or not numeric. _viewState is seeded with the settings and the selected rows of all three
    ''' sheets, so the first stored state already includes selection. A second call would replace
    ''' _solver and _viewState with fresh ones and attach the handlers to the new solver.
    ''' </summary>
    Private Sub InitializeState()

        Dim limit As Integer = Integer.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("UndoLimit"))
        _viewState = New ViewState(Parameter.Settings, Me.OutdoorSheet.GetSelectedRowIndexes, Me.ConnectedSheet.GetSelectedRowIndexes, Me.SelectableSheet.GetSelectedRowIndexes)
        _solver = New StateSolver(Of ViewState)(_viewState, limit)

        AddHandler _solver.Stored, New EventHandler(AddressOf Stored)
        AddHandler _solver.Restored, New RestoredEventHandler(AddressOf Restored)

    End Sub

    ''' <summary>
    ''' Runs the temperature checks, then the sheet checks, and the first failure stops the rest.
    ''' InadequateInputException is caught before Exception so that its message ID reaches
    ''' ShowCheckError. The ApplicationExceptions thrown by CheckTemperature fall through to the
    ''' general handler.
    ''' </summary>
    Private Sub Check()

        Try

            'エラーチェックを行う
            CheckTemperature()
            CheckSheetData()

        Catch ex As InadequateInputException
            ShowCheckError(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub

#Region "エラーチェック"

    ''' <summary>
    ''' Validates in this order: both boxes are non-empty, both values lie inside the default
    ''' outdoor ranges, and the heating value passes the farthest-pipe rule. Each failure throws an
    ''' ApplicationException, focusing a box where the code does so. The push-up rule only shows an
    ''' informational message and never stops the check.
    ''' </summary>
    Private Sub CheckTemperature()
        Dim condition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Parameter.Settings)
        Dim defaultTemperature As DefaultsOutdoorEntity = New TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(Parameter.Settings)).Outdoor

        If String.IsNullOrEmpty(Me.CoolNumericUpDown.Text) Then
            Me.CoolNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.NoInputCoolingTemperature, condition))
        End If

        If String.IsNullOrEmpty(Me.HeatNumericUpDown.Text) Then
            Me.HeatNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.NoInputHeatingTemperature, condition))
        End If

        Dim coolingTemprature As Decimal = Me.CoolNumericUpDown.Value
        Dim heatingTemperature As Decimal = Me.HeatNumericUpDown.Value

        ' Within is asked of each default range separately. A heating value that is out of range
        ' still puts focus on the cooling box.
        If Not defaultTemperature.Cooling.Within(coolingTemprature) OrElse Not defaultTemperature.Heating.Within(heatingTemperature) Then
            Me.CoolNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.OutOfRageTemperature, condition))
        End If

        ' Only the heating temperature is passed to the farthest-pipe rule. The throw inside the
        ' failure lambda propagates out through Match and ends the check. Its message is built
        ' from the reported temperature and length plus the user's display unit marks.
        Dim excessPipeResult As Result(Of Unit, FarthestPipeInformation) = (New FarthestPipeRule(Parameter.Settings, Parameter.Equipment)).Result(heatingTemperature)
        excessPipeResult.Match(Sub(__)
                                   '[ﾊﾟｽI]
                               End Sub,
                               Sub(info As FarthestPipeInformation)
                                   '配管長エラーメッセージを表示
                                   Throw New ApplicationException(MessageManager.GetMessage(MessageID.OverExcessPipe, info.Temperature, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.TemperatureUnit), info.Length, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit)))
                               End Sub)

        ' Unlike the pipe rule, a push-up result only informs the user. The message ID comes from
        ' the result itself, and the check then continues normally.
        Dim pushUpResult As Result(Of Unit, PushUpInformation) = (New TemperaturePushUpRule).Result(heatingTemperature, Parameter.Settings)
        pushUpResult.Match(Sub(__)
                               '[ﾊﾟｽI]
                           End Sub,
                           Sub(info As PushUpInformation)
                               Dim pushUpCondition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Parameter.Settings)
                               MessageBox.Show(TemperatureStrings.GetSpecificString(info.MessageID, pushUpCondition, info.Temperature), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                           End Sub)

    End Sub

    ''' <summary>
    ''' Sheet data validation is delegated to the outdoor list editor. Any exception it throws
    ''' reaches Check's handlers.
    ''' </summary>
    Private Sub CheckSheetData()
        _outdoorListEditor.Check()
    End Sub


    ''' <summary>
    ''' チェックエラーメッセージを表示
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Private Sub ShowCheckError(ByVal ex As InadequateInputException)

        ' The message parameters depend on the error. Connection-count and capacity errors get the
        ' active outdoor unit's minimum and maximum selection. The connect-rate and fresh-air
        ' count warnings get its DistrustHeight and the length unit mark. Both come from a fresh
        ' OutdoorDetails built over the editor's current outdoor value.
        Select Case ex.MessageID

            Case MessageID.DataError_ConnectedIndoorConnectedMin, MessageID.DataError_IndoorConnectedOverMax, MessageID.DataError_IndoorConnectCapacityOverMax
                'データエラーの場合

                Dim data As OutdoorSetting = _outdoorListEditor.GetValue()
                Dim connectRateData As New OutdoorDetails(data, Parameter.Settings, Parameter.Equipment)

                MessageBox.Show(MessageManager.GetMessage(ex.MessageID, connectRateData.MinSelection, connectRateData.MaxSelection), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Case MessageID.ConfirmConnectRate, MessageID.WarningIndoorCountOverFAService

                Dim data As OutdoorSetting = _outdoorListEditor.GetValue()
                Dim connectRateData As New OutdoorDetails(data, Parameter.Settings, Parameter.Equipment)

                MessageBox.Show(MessageManager.GetMessage(ex.MessageID, connectRateData.DistrustHeight, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit)), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Any other message ID goes through the generic input-exception path without extra
            ' parameters.
            Case Else
                ShowInputException(ex)

        End Select

    End Sub

#End Region

#Region "温度設定"

    ''' <summary>
    ''' 温度設定関係の初期化および運転温度の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOutdoorTemperature()

        '運転温度の設定
        SetTemperature(Parameter.Settings.SystemSetting.CoolingTemperature, Parameter.Settings.SystemSetting.HeatingTemperature)

        ' Unit text for the display temperature unit is added to each label's current text, so the
        ' labels follow the user's view option.
        Dim helper As New SheetHeaderHelper
        Dim viewOption As Midarel.Entity.ViewOptionEntity = _
            Parameter.Settings.OptionSetting.View

        '冷房運転時 dbラベル
        CoolingDBLabel.Text = _
            helper.GetTextWithUnit(CoolingDBLabel.Text, _
                                   viewOption.TemperatureUnit)
        '暖房運転時 wbラベル
        HeatingWBLabel.Text = _
            helper.GetTextWithUnit(HeatingWBLabel.Text, _
                                   viewOption.TemperatureUnit)


    End Sub

    ''' <summary>
    ''' Range and step come from the outdoor defaults for the current temperature source condition.
    ''' Minimum and Maximum are set before Value because NumericUpDown throws
    ''' ArgumentOutOfRangeException for a Value outside its current range. Both arguments must have
    ''' a value, since .Value is read on each.
    ''' </summary>
    Private Sub SetTemperature(ByVal cooling As Decimal?, ByVal heating As Decimal?)
        Dim condition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Parameter.Settings)
        Dim defaultTemperature As DefaultsOutdoorEntity = New TemperatureDefaultsManager().GetDefault(condition).Outdoor

        Me.CoolNumericUpDown.Minimum = defaultTemperature.Cooling.Minimum
        Me.CoolNumericUpDown.Maximum = defaultTemperature.Cooling.Maximum
        Me.CoolNumericUpDown.Increment = defaultTemperature.Cooling.Step

        Me.HeatNumericUpDown.Minimum = defaultTemperature.Heating.Minimum
        Me.HeatNumericUpDown.Maximum = defaultTemperature.Heating.Maximum
        Me.HeatNumericUpDown.Increment = defaultTemperature.Heating.Step

        ' The stored values are passed through Saturate with the range bounds before assignment.
        ' Setting Value raises CoolNumericUpDown_ValueChanged, which returns at once while
        ' Initializing is set or the window is hidden.
        Me.CoolNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate(cooling.Value, defaultTemperature.Cooling.Minimum, defaultTemperature.Cooling.Maximum)
        Me.HeatNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate(heating.Value, defaultTemperature.Heating.Minimum, defaultTemperature.Heating.Maximum)

    End Sub

#End Region

#Region "リスト設定"


    ''' <summary>
    ''' リストの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetIndoorLists()

        SetConnectedIndoorLists()
        _selectableListEditor.SetListSelectable()

    End Sub

    ''' <summary>
    ''' 連結リストの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetConnectedIndoorLists()

        ' With no active outdoor row there is no outdoor unit to list connections for, so the
        ' connected sheet is emptied instead of a row being read.
        If Me.OutdoorSheet.ActivePosition.Row < 0 Then
            Me.ConnectedSheet.DeleteAllRow()
            Exit Sub
        End If

        ' The No of the outdoor setting returned by the editor decides which indoor units the
        ' connected sheet lists.
        Dim data As OutdoorSetting = _outdoorListEditor.GetValue
        _connectedListEditor.SetListConnected(data.No)

    End Sub


#End Region

#Region "連結・解除"

    ''' <summary>
    ''' 選択された室内機No一覧を取得
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTargetIndoorNo(ByVal source As UI.Forms.Control.SettingSheet) As IEnumerable(Of Integer)

        ' A throwaway editor over the given sheet both reads each row and serves as the comparer
        ' that orders the selected ranges. The numbers therefore come out range by range in that
        ' order, and top to bottom within each range. A sheet with no selection yields an empty
        ' list.
        Dim indoorNos As New List(Of Integer)
        Dim listEditor As New Sheets.IndoorListEditor(source, Parameter.Settings, Parameter.Equipment)

        Dim selectedRanges As New List(Of GrapeCity.Win.ElTabelle.Range)(source.GetSelectedRows)
        selectedRanges.Sort(listEditor)

        For Each selectedRange As GrapeCity.Win.ElTabelle.Range In selectedRanges
            For i As Integer = selectedRange.TopRow To selectedRange.BottomRow
                indoorNos.Add(listEditor.GetValue(i).No)
            Next
        Next

        Return indoorNos

    End Function

    ''' <summary>
    ''' 外調機の仕様を取得
    ''' </summary>
    ''' <param name="source"></param>
    ''' <remarks></remarks>
    Private Sub CheckSupportSelectModel(ByVal source As UI.Forms.Control.SettingSheet)

        ' Every targeted indoor unit must support the outdoor unit's type and phase system. The
        ' first one that does not aborts with AppErr_NotExistSupportModel, before anything is
        ' connected.
        Dim outdoor As New OutdoorDetails(_outdoorListEditor.GetValue, Parameter.Settings, Parameter.Equipment)

        For Each indoorNo As Integer In GetTargetIndoorNo(source)
            Dim indoorSetting As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(indoorNo)
            If (New IndoorDetails(indoorSetting, Parameter.Settings, Parameter.Equipment)).IsSelectedSupportModel(outdoor.UnitType, outdoor.PhaseSystem) = False Then
                Throw New ApplicationException(MessageManager.GetMessage(MessageID.AppErr_NotExistSupportModel))
            End If
        Next

    End Sub

    ''' <summary>
    ''' 外調機の運転温度範囲の取得
    ''' </summary>
    ''' <param name="source">連結される室内機リスト</param>
    ''' <remarks>連結後、外調機の仕様が運転温度範囲を逸脱する場合</remarks>
    Private Sub CheckTemperatureOperationRange(ByVal source As UI.Forms.Control.SettingSheet)

        ' The rule is tested against the outdoor unit's already connected indoor numbers plus the
        ' ones about to be connected, so it judges the state after connecting. Example: with 1 and
        ' 2 connected and 5 selected, the list is 1, 2, 5.
        Dim outdoorSetting As OutdoorSetting = _outdoorListEditor.GetValue()
        Dim outdoor As New OutdoorDetails(outdoorSetting, Parameter.Settings, Parameter.Equipment)

        Dim connectedIndoorNoes As New List(Of Integer)(outdoorSetting.ConnectedIndoor)
        connectedIndoorNoes.AddRange(GetTargetIndoorNo(source))

        If Not TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment).IsChangeableCapacity(outdoor.Capacity, outdoor.UseHighHeatingMode, connectedIndoorNoes).IsMatch Then
            Throw New ApplicationException(MessageManager.GetMessage(MessageID.ConfirmSelectedModel))
        End If

    End Sub

    ''' <summary>
    ''' 外気導入方式機を連結する場合、DxIFRA機器の連結制限を超えていないかチェック
    ''' </summary>
    ''' <param name="source">連結される室内機リスト</param>
    ''' <remarks></remarks>
    Private Sub CheckDxIFRAConnect(ByVal source As UI.Forms.Control.SettingSheet)
        '外気導入方式機を連結する場合、DxIFRA機器の連結制限を超えていないかチェック
        Dim dxIFRAConnectResult As Result(Of Unit, DxIFRAConnectingException) _
            = IntegrityChecker.CheckDxIFRAConnect(_outdoorListEditor.GetValue(), _
                                                  GetTargetIndoor(source), _
                                                  Parameter.Settings, _
                                                  Parameter.Equipment)

        ' A success result does nothing. A failure rethrows the DxIFRAConnectingException carried
        ' in the result.
        dxIFRAConnectResult.Match(Result.EmptyAction(Of Unit)(),
                                  Sub(ex As DxIFRAConnectingException) Throw ex)
    End Sub

    ''' <summary>
    ''' 室外機への室内機の連結を行う
    ''' </summary>
    ''' <param name="source">室内機選択済みシート</param>
    ''' <param name="destination">室内機連結シート</param>
    ''' <param name="isAdd">True:連結 False:連結解除</param>
    ''' <remarks></remarks>
    Private Sub SetChildIndoorItem(ByRef source As UI.Forms.Control.SettingSheet, ByRef destination As UI.Forms.Control.SettingSheet, ByVal isAdd As Boolean)

        ' Moves the selected rows of source to destination, connecting each indoor unit to the
        ' outdoor unit when isAdd is True and disconnecting it otherwise. The checks that can
        ' refuse the move run first. Rows are moved, capacity refreshed, a state stored and
        ' IsSaved cleared only when CheckOutdoorCapacity passes. The outdoor row is rewritten at
        ' the end unless a fresh-air or hot-water check returned False.
        Dim outdoorSetting As OutdoorSetting = _outdoorListEditor.GetValue()
        Dim outdoor As New OutdoorDetails(outdoorSetting, Parameter.Settings, Parameter.Equipment)

        '連結する場合は連結した結果、
        '各機器の連結可能容量を超えていないか

        Dim horsePower As Double = 0
        Dim indoorCount As Integer = 0

        Dim sourceIndoorList As New Sheets.IndoorListEditor(source, Parameter.Settings, Parameter.Equipment)
        ' GetTotalHorsePower fills both ByRef totals from the source sheet. They feed the BMS
        ' count check and the fresh-air and hot-water checks.
        sourceIndoorList.GetTotalHorsePower(horsePower, indoorCount)

        ' Kept because IsConnectableFreshAir may raise the maximum selection rate to 100 before
        ' the capacity check. If the move is then refused, the original rate is put back below.
        Dim initialMaxSelectionRate As Integer = outdoorSetting.MaxSelectionRate

        If Not isAdd Then

            horsePower *= -1
            indoorCount *= -1

        Else
            ' 室内機の数がBMSによる制限範囲内か
            Dim countViolation As Result(Of Unit, IndoorCountViolationException) = _
                IntegrityChecker.CheckIndoorOfWiringSystem(outdoorSetting, Parameter.Settings, indoorCount, Nothing, Nothing, Nothing)
            ' An IndoorCountViolationException in the result is rethrown, aborting the connect
            ' before any row moves. Nothing is passed for the last three checker arguments.
            countViolation.Match(Result.EmptyAction(Of Unit)(),
                                 Sub(ex As IndoorCountViolationException) Throw ex)

            'DxIFRA外気導入時の外気導入量チェック
            If Not IsConnectableFreshAir(outdoor, horsePower, sourceIndoorList) Then
                ' The user declined raising the selection rate, so the method leaves without
                ' moving rows or rewriting the outdoor row.
                Exit Sub
            End If

            'HARC温水時の外気導入量チェック
            If Not IsConnectableHotWater(outdoor, horsePower, sourceIndoorList) Then
                Exit Sub
            End If

        End If

        '室外機への室内機の連結可能容量オーバーチェックを行う
        If CheckOutdoorCapacity(outdoorSetting.No, GetTargetIndoorNo(source), isAdd) Then

            Dim destinationIndoorList As New Sheets.IndoorListEditor(destination, Parameter.Settings, Parameter.Equipment)

            Dim selectedRanges As New List(Of GrapeCity.Win.ElTabelle.Range)(source.GetSelectedRows)
            ' Ranges are sorted with the same kind of comparer GetTargetIndoorNo uses, so rows are
            ' processed in the order CheckOutdoorCapacity was given them.
            selectedRanges.Sort(sourceIndoorList)

            ' Counts the rows already deleted from source. Each delete shifts later rows up, so
            ' every later index is reduced by this count. Example: for ranges 2–3 then 6–7, rows 2
            ' and 3 are read and deleted (count 2), then rows 6 and 7 are read at 4 and 5. The
            ' offset holds only when the comparer orders ranges from the top down.
            Dim deleteRowCount As Integer = 0

            For Each selectedRange As GrapeCity.Win.ElTabelle.Range In selectedRanges

                For i As Integer = selectedRange.TopRow To selectedRange.BottomRow

                    Dim indoorSetting As IndoorSetting = sourceIndoorList.GetValue(i - deleteRowCount)

                    If isAdd Then
                        '連結
                        If New Connects.Rules.FAIntakeAllConnectingRule(Parameter.Settings).IsWarned(outdoorSetting, indoorSetting) Then
                            MessageManager.Show(MessageID.WarningFreshAirIntakeUnknown, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        outdoor.ConnectIndoor(indoorSetting)
                    Else
                        '連結解除
                        outdoor.DisconnectIndoor(indoorSetting)
                    End If

                    '連結先にも追加
                    destinationIndoorList.SetData(destination.MaxRows, indoorSetting)

                Next

                ' When disconnecting, RemoveConnectedUnit runs on the outdoor details after each
                ' range, before that range's rows are deleted from source.
                If Not isAdd Then
                    '未連動室内機はリストから削除する
                    outdoor.RemoveConnectedUnit()
                End If

                '連結元の行を開ける
                source.DeleteRow(selectedRange.TopRow - deleteRowCount, selectedRange.BottomRow - deleteRowCount)
                ' Adds the height of the range just deleted; for example, rows 6 to 7 add 2.
                deleteRowCount += selectedRange.BottomRow - selectedRange.TopRow + 1

            Next

            ' Selected capacity is recomputed once, after all rows have moved, rather than once
            ' per row.
            outdoor.UpdateSelectedCapacity()

            ' Store runs once after the loop, so the whole multi-row move is kept as a single
            ' state.
            StoreState()

            IsSaved = False

        ElseIf initialMaxSelectionRate <> outdoorSetting.MaxSelectionRate Then

            ' Capacity was refused, so the rate change that IsConnectableFreshAir may have made is
            ' reverted.
            outdoorSetting.MaxSelectionRate = initialMaxSelectionRate

        End If

        '外調機テーブルの更新
        _outdoorListEditor.SetData(Me.OutdoorSheet.ActivePosition.Row, outdoorSetting)

    End Sub

    ''' <summary>
    ''' Returns False only when fresh-air units are selected, the outdoor maximum selection rate is
    ''' not 100, and the user declines raising it. With no fresh-air horsepower among the selected
    ''' rows, the check is skipped and True is returned. CheckFreshAirConnect is called before the
    ''' prompt, with the piping rule option, and anything it throws propagates to the caller.
    ''' </summary>
    Private Function IsConnectableFreshAir( _
        ByVal outdoor As OutdoorDetails, _
        ByVal totalHp As Double, _
        ByVal sourceSheets As IndoorListEditor _
        ) As Boolean

        Dim totalCapacityCooling As Double = 0
        Dim totalCapacityHeatingRated As Double = 0
        Dim totalCapacityHeatingHigh As Double = 0
        Dim totalHorsePower As Integer = 0

        sourceSheets.GetFreshAirTotalHP( _
            totalCapacityCooling, _
            totalCapacityHeatingRated, _
            totalCapacityHeatingHigh, _
            totalHorsePower)


        If totalHorsePower > 0 Then

            IntegrityChecker.CheckFreshAirConnect( _
                outdoor, _
                totalCapacityCooling, _
                totalCapacityHeatingRated, _
                totalCapacityHeatingHigh, _
                totalHorsePower, _
                totalHp, _
                Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

            If Not (outdoor.MaxSelectionRate = 100) Then

                If MessageManager.Show(MessageID.WarningExcessConnectRate, _
                        MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Question) _
                        <> DialogResult.OK Then Return False

                ' Accepting sets the rate to 100 and writes its percent form into column 6 of the
                ' active outdoor row, so the sheet shows the new value at once.
                outdoor.MaxSelectionRate = 100
                Me.OutdoorSheet.SetValue(6, Me.OutdoorSheet.ActivePosition.Row, outdoor.MaxSelectionRatePercent)

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Uses the same totals approach as IsConnectableFreshAir, but for hot-water units. There is no
    ''' rate prompt, so the result is True whenever CheckHotWaterConnect returns normally.
    ''' </summary>
    Private Function IsConnectableHotWater( _
        ByVal outdoor As OutdoorDetails, _
        ByVal totalHp As Double, _
        ByVal sourceSheets As IndoorListEditor _
        ) As Boolean

        Dim totalCapacityCooling As Double = 0
        Dim totalCapacityHeatingRated As Double = 0
        Dim totalCapacityHeatingHigh As Double = 0
        Dim hotWaterTotalHorsePower As Integer = 0
        sourceSheets.GetHotWaterTotalHP(totalCapacityCooling, totalCapacityHeatingRated, totalCapacityHeatingHigh, hotWaterTotalHorsePower)

        If hotWaterTotalHorsePower > 0 Then

            IntegrityChecker.CheckHotWaterConnect( _
                outdoor, _
                totalCapacityCooling, _
                totalCapacityHeatingRated, _
                totalCapacityHeatingHigh, _
                hotWaterTotalHorsePower, _
                totalHp, _
                Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        End If

        Return True

    End Function


#End Region


#Region "画面操作後処理"


    ''' <summary>
    ''' Hooks every ToolStripMenuItem in the back and next drop-downs to one click handler;
    ''' separators and other item types are skipped. AddHandler keeps earlier handlers, so a second
    ''' call would make each click run the handler twice.
    ''' </summary>
    Private Sub AddEventHandler()

        Dim itemsArr As System.Windows.Forms.ToolStripItemCollection() = {Me.BackToolStripSplitButton.DropDownItems, _
                                                                          Me.NextToolStripSplitButton.DropDownItems}

        For Each items As System.Windows.Forms.ToolStripItemCollection In itemsArr

            For Each item As System.Windows.Forms.ToolStripItem In items
                If TypeOf (item) Is System.Windows.Forms.ToolStripMenuItem Then
                    AddHandler DirectCast(item, System.Windows.Forms.ToolStripMenuItem).Click, AddressOf DropDownToolStripMenuItem_Click
                End If
            Next

        Next

    End Sub

#End Region

#Region "画面表示設定"


    ''' <summary>
    ''' Menu items take their state from the outdoor list editor, and undo and redo from _solver.
    ''' Each toolbar button mirrors its menu item. Connect and disconnect buttons are enabled only
    ''' when exactly one outdoor row is selected.
    ''' </summary>
    Private Sub ChangeControlEnabled()

        '編集
        Me.OperationEditToolStripMenuItem.Enabled = _outdoorListEditor.CanEdit
        Me.EditToolStripButton.Enabled = Me.OperationEditToolStripMenuItem.Enabled

        '複写
        Me.OperationCopyToolStripMenuItem.Enabled = _outdoorListEditor.CanCopy
        Me.OperationMultiCopyToolStripMenuItem.Enabled = Me.OperationCopyToolStripMenuItem.Enabled
        Me.CopyToolStripButton.Enabled = Me.OperationCopyToolStripMenuItem.Enabled
        Me.MultiCopyToolStripButton.Enabled = Me.OperationCopyToolStripMenuItem.Enabled
        '削除
        Me.OperationDeleteToolStripMenuItem.Enabled = _outdoorListEditor.CanRemove
        Me.DeleteToolStripButton.Enabled = Me.OperationDeleteToolStripMenuItem.Enabled
        '上へ
        Me.OperationUpToolStripMenuItem.Enabled = _outdoorListEditor.CanUp
        Me.UpToolStripButton.Enabled = Me.OperationUpToolStripMenuItem.Enabled
        '下へ
        Me.OperationDownToolStripMenuItem.Enabled = _outdoorListEditor.CanDown
        Me.DownToolStripButton.Enabled = Me.OperationDownToolStripMenuItem.Enabled

        '元に戻す
        Me.OperationUndoToolStripMenuItem.Enabled = If(_solver Is Nothing, False, _solver.CanUndo)
        Me.UndoToolStripButton.Enabled = Me.OperationUndoToolStripMenuItem.Enabled
        '再実行
        Me.OperationRedoToolStripMenuItem.Enabled = If(_solver Is Nothing, False, _solver.CanRedo)
        Me.RedoToolStripButton.Enabled = Me.OperationRedoToolStripMenuItem.Enabled

        '連結ボタン/解除ボタンのチェック
        Dim topRowIndex As Integer = Me.OutdoorSheet.GetSelectedTopRow
        Dim bottomRowIndex As Integer = Me.OutdoorSheet.GetSelectedBottomRow

        ' If nothing is selected, or if several outdoor rows are selected, neither button has a
        ' single outdoor unit to act on.
        If topRowIndex < 0 Or bottomRowIndex < 0 Then

            AddButton.Enabled = False
            DeleteButton.Enabled = False

        ElseIf topRowIndex <> bottomRowIndex Then

            AddButton.Enabled = False
            DeleteButton.Enabled = False

        Else

            Dim data As OutdoorSetting = _outdoorListEditor.GetValue
            ' If the editor returns Nothing, both buttons keep their previous state.
            If data IsNot Nothing Then

                If Me.SelectableSheet.MaxRows <= 0 Then
                    AddButton.Enabled = False
                Else
                    ' 選択台数の確認
                    Dim outdoor As New OutdoorDetails(data, Parameter.Settings, Parameter.Equipment)
                    ' Connect needs a non-empty selectable sheet, an outdoor unit that can attempt
                    ' connections, and a selected indoor set that the outdoor unit accepts.
                    AddButton.Enabled = outdoor.CanAttemptConnect AndAlso outdoor.IsConnectableIndoorCollection(_selectableListEditor.GetSelectedIndoors)
                End If

                ' Disconnect only needs at least one connected row.
                DeleteButton.Enabled = Me.ConnectedSheet.MaxRows > 0

            End If

        End If

        ' The three next-screen menu items require at least one zone child and at least one
        ' outdoor setting.
        Dim existsZone As Boolean = Parameter.Settings.ZoneSetting.Children.Count <> 0
        Dim existsOutdoor As Boolean = Parameter.Settings.OutdoorSettings.Count <> 0
        '次画面ボタンのスイッチ
        NextUnitConnectionDrawToolStripMenuItem.Enabled = existsZone And existsOutdoor
        NextCentralControllerToolStripMenuItem.Enabled = existsZone And existsOutdoor
        NextPrintSysmteCheckToolStripMenuItem.Enabled = existsZone And existsOutdoor

    End Sub


#End Region

#Region "画面遷移"

#Region "GetNextWindow"

    ''' <summary>
    ''' Select Case True takes the first checked item in the listed order. With none checked, the
    ''' role stays None and is passed to the navigator as is.
    ''' </summary>
    Private Function GetNextWindow() As BaseWindow

        Dim role As WizardWindowRole = WizardWindowRole.None
        Select Case True

            '選択状態の確認
            Case NextUnitConnectionDrawToolStripMenuItem.Checked
                role = WizardWindowRole.UnitConnectionDraw

            Case NextCentralControllerToolStripMenuItem.Checked
                role = WizardWindowRole.BmsSetting

            Case NextPrintSysmteCheckToolStripMenuItem.Checked
                role = WizardWindowRole.PrintAndCheck

        End Select

        Return WizardNavigator.GetNextWindow(role, Me)

    End Function

#End Region

#Region "SetBackWindow"

    ''' <summary>
    ''' Only the indoor-list item maps to a role; if any other back item is checked, None is passed.
    ''' </summary>
    Private Sub SetBackWindow()

        Dim role As WizardWindowRole = WizardWindowRole.None
        Select Case True

            Case BackIndoorListToolStripMenuItem.Checked
                role = WizardWindowRole.IndoorList

        End Select

        WizardNavigator.SetBackWindow(role, Me)

    End Sub

#End Region

#Region "SelectedMenuItemCondition"

    ''' <summary>
    ''' 選択項目がない場合に先頭のメニューを選択状態にする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMenuItemCheck()

        ' For each drop-down, remembers the first ToolStripMenuItem and checks it when no item is
        ' both checked and enabled. A checked but disabled item does not count, so the first item
        ' is checked in addition to it.
        Dim itemsArr As System.Windows.Forms.ToolStripItemCollection() = {Me.BackToolStripSplitButton.DropDownItems, _
                                                                          Me.NextToolStripSplitButton.DropDownItems}


        For Each items As System.Windows.Forms.ToolStripItemCollection In itemsArr

            'アイテムリストからチェックされているメニューがあるか確認し、なければ先頭のメニューを選択状態にする
            Dim backToolMenu As System.Windows.Forms.ToolStripMenuItem = Nothing
            Dim isExistsChecked As Boolean = False

            For Each item As System.Windows.Forms.ToolStripItem In items
                If TypeOf (item) Is System.Windows.Forms.ToolStripMenuItem Then
                    Dim backMenu As System.Windows.Forms.ToolStripMenuItem = DirectCast(item, System.Windows.Forms.ToolStripMenuItem)
                    If backToolMenu Is Nothing Then
                        backToolMenu = backMenu
                    End If

                    If backMenu.Checked AndAlso backMenu.Enabled Then
                        isExistsChecked = True
                        Exit For
                    End If
                End If
            Next

            If Not isExistsChecked Then
                backToolMenu.Checked = True
            End If

        Next

    End Sub

#End Region

#End Region

#Region "State"

    ''' <summary>
    ''' The current selections of all three sheets are copied into _viewState before Store, so each
    ''' stored state carries selection along with the settings it was built on.
    ''' </summary>
    Private Sub StoreState()
        _viewState.SelectedOutdoors = Me.OutdoorSheet.GetSelectedRowIndexes
        _viewState.SelectedConnected = Me.ConnectedSheet.GetSelectedRowIndexes
        _viewState.SelectedSelectable = Me.SelectableSheet.GetSelectedRowIndexes
        _solver.Store()
    End Sub

    ''' <summary>
    ''' 設定変更に成功した場合
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SettingChangeSuccess()

        ' After the base handling, connected info and button states are refreshed and IsRefresh
        ' and IsSaved are set. No state is stored here.
        MyBase.SettingChangeSuccess()

        RefreshConnectedInfo()
        ChangeControlEnabled()
        IsRefresh = True
        IsSaved = False

    End Sub

    ''' <summary>
    ''' 設定変更に失敗した場合
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SettingChangeFailure()
        MyBase.SettingChangeFailure()

        ' All three sheets suspend drawing while the editors reload from the settings, replacing
        ' what the failed change left on screen. EndUpdate runs in Finally, in reverse order of
        ' BeginUpdate, so drawing resumes even when reloading throws.
        Try
            Me.OutdoorSheet.BeginUpdate()
            Me.ConnectedSheet.BeginUpdate()
            Me.SelectableSheet.BeginUpdate()

            _outdoorListEditor.SetValue()
            Me.SetIndoorLists()
            Me.ChangeControlEnabled()

        Catch ex As Exception
            ShowException(ex)
        Finally
            Me.SelectableSheet.EndUpdate()
            Me.ConnectedSheet.EndUpdate()
            Me.OutdoorSheet.EndUpdate()

        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Never changes the box itself. Follow-up work is queued with BeginInvoke so it runs after
    ''' this event returns, and setting Value there cannot re-enter this handler mid-event. The
    ''' state object carries the window, the old value and the rule result to that deferred call.
    ''' </summary>
    Private Sub CoolNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CoolNumericUpDown.ValueChanged

        Try

            Dim state As New CoolingTemperatureState
            state._window = Me

            ' Ignored while initializing or while the window is hidden, as when SetTemperature
            ' assigns the stored value.
            If Me.Initializing OrElse Not Me.Visible Then
                Return
            End If
            ' A value equal to the stored one means nothing changed, and this is also how a revert
            ' ends. RevertCoolingTemperature writes settings before the box, so the resulting
            ' event finds them equal. Example: stored 27, user picks 35 and is refused; the revert
            ' sets settings to 27, then the box to 27, and this line returns.
            If _
                Parameter.Settings.SystemSetting.CoolingTemperature _
                = Me.CoolNumericUpDown.Value Then Return

            state._originalCoolingValue = Parameter.Settings.SystemSetting.CoolingTemperature.Value
            ' A failed fresh-air intake rule reverts the value without showing any message.
            If Not (New FAIntakeTemperatureRule(Parameter.Settings)).IsMatch(Me.CoolNumericUpDown.Value) Then
                MyBase.BeginInvoke( _
                    New CloseHandler( _
                    AddressOf state.RevertCoolingTemperature))

                Exit Sub
            End If

            Dim rule As TemperatureLocalRule = TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment)
            ' A failed local rule check leads to a warning and a revert; a passing check leads to
            ' applying the value.
            state._coolingMatch = rule.IsChangeableCooling(Me.CoolNumericUpDown.Value)
            If Not state._coolingMatch.IsMatch Then
                MyBase.BeginInvoke( _
                    New CloseHandler( _
                    AddressOf state.ShowCoolingMessage))

            Else
                'バックアップ処理の追加
                MyBase.BeginInvoke( _
                    New CloseHandler( _
                    AddressOf state.ApplyCoolingTemperature))

            End If

        Catch exp As ApplicationException
            Me.ShowApplicationException(exp)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 値変更イベントの後で実行する処理を表します。
    ''' </summary>
    Private Delegate Sub CloseHandler()

    ''' <summary>
    ''' 冷房温度の変更を、値変更イベントが終わった後で適用するか元に戻します。
    ''' </summary>
    Private Class CoolingTemperatureState
        ''' <summary>
        ''' _window is the form whose settings and controls are read and written, and
        ''' _originalCoolingValue is the stored cooling temperature before the change. _coolingMatch
        ''' is set only on the paths that lead to ShowCoolingMessage or ApplyCoolingTemperature.
        ''' </summary>
        Friend _window As UnitConnectionWindow
        Friend _originalCoolingValue As Decimal
        Friend _coolingMatch As LocalRuleMatch

        ''' <summary>変更前の冷房温度に戻します。</summary>
        Public Sub RevertCoolingTemperature()
            ' Settings are restored before the box, so the ValueChanged raised by assigning Value
            ' sees equal values and returns.
            _window.Parameter.Settings.SystemSetting.CoolingTemperature = _originalCoolingValue
            _window.CoolNumericUpDown.Value = _originalCoolingValue
        End Sub

        ''' <summary>接続できない室外機があることを警告し、冷房温度を元に戻します。</summary>
        Public Sub ShowCoolingMessage()
            Try
                ' The message ID depends on IsOver, and the text includes the rule's cooling value
                ' and unit name. The revert runs in Finally, so the value is rolled back even when
                ' building the message fails.
                MessageBox.Show(_window.MessageManager.GetMessage(If(_coolingMatch.IsOver, 306, 308), _coolingMatch.Cooling, _coolingMatch.UnitName), _window.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As ApplicationException
                _window.ShowApplicationException(ex)
            Finally
                RevertCoolingTemperature()
            End Try
        End Sub

        ''' <summary>冷房温度を設定し、室外機の能力を確認します。能力が足りない場合は元に戻します。</summary>
        Public Sub ApplyCoolingTemperature()
            Try
                ' Written to settings before CheckChangeTemperature so the check sees the new
                ' value. A False result or any exception reverts both the settings and the box. On
                ' success, all outdoor settings are updated, a state is stored and IsSaved is
                ' cleared.
                _window.Parameter.Settings.SystemSetting.CoolingTemperature = _window.CoolNumericUpDown.Value
                If _window.CheckChangeTemperature() Then
                    _window.UpdateAllOutdoorSetting()
                    _window.StoreState()
                    _window.IsSaved = False
                Else
                    RevertCoolingTemperature()
                End If
            Catch ex As Exception
                _window.ShowApplicationException(ex)
                RevertCoolingTemperature()
            End Try
        End Sub
    End Class

End Class
