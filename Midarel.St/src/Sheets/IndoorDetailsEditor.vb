' Binds one indoor-unit entity (IndoorSetting) to a grid-based SettingSheet. SetValue pushes the
' entity into the cells, GetValue and Regist read the cells back, and Clear resets every cell to
' its defaults. Check and Validate enforce the input rules and throw InadequateInputException
' pointing at the offending cell; several checks work on a clone of the edited unit so the real
' entity is not altered. Cell editors, combo lists and enabled or hidden states are rebuilt from
' the equipment catalogue and the current model type, and changing CurrentModelType re-derives the
' temperature limits. Initialize clears the sheet, so SetValue for an existing unit has to follow
' it, and Regist writes the cells without running Check itself.
Imports Midarel.St.Calculater
Imports Midarel.St.Converter
Imports Midarel.St.Manager
Imports GrapeCity.Win.ElTabelle
Imports VALRIVIA.Framework.UI.Forms.Control

Imports VALRIVIA.Framework.Collections

Namespace Sheets

    ''' <summary>
    ''' The Sheets and Settings members come from AbstractSheets. Cells are addressed by the Rows
    ''' constants, and most values live in column Columns.Value; the three capacity rows split into
    ''' Limit and Demand columns instead.
    ''' </summary>
    Public Class IndoorDetailsEditor
        Inherits AbstractSheets

        ''' <summary>編集対象の室外機器</summary>
        Private _equipment As Midarel.Entity.EquipmentEntity


        ''' <summary>
        ''' Model type used to look up temperature ranges, capacity lists, remote controls and
        ''' accessories. SetValue writes this field directly, so loading a unit does not trigger
        ''' ChangeInputLimit; only the property setter does.
        ''' </summary>
        Private _currentModelType As ModelTypes
        ''' <summary>現在のモデルタイプ</summary>
        ''' <remarks>呼び出し元で値をセットし、モデルタイプが異なる場合、入力限界を更新します。</remarks>
        Public Property CurrentModelType() As ModelTypes
            Get
                Return _currentModelType
            End Get
            Set(value As ModelTypes)
                ' Assigning the same type again does nothing. Only a real change recomputes the
                ' temperature editor bounds and pulls the current temperature cells into the new
                ' ranges through ChangeInputLimit.
                If _currentModelType <> value Then
                    _currentModelType = value
                    Me.ChangeInputLimit()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Live entity being edited. GetValue(…, False) is normally applied to clones of it so that
        ''' checks leave it alone. Regist and the ConnectingChecker delegate in CheckConnectingRule
        ''' are the places that write sheet values into it directly.
        ''' </summary>
        Private _editIndoor As Midarel.Entity.IndoorSetting
        ''' <summary>編集対象の室内機</summary>
        Public Property EditIndoor() As Midarel.Entity.IndoorSetting
            Get
                Return _editIndoor
            End Get
            Set(value As Midarel.Entity.IndoorSetting)
                _editIndoor = value
            End Set
        End Property

        ''' <summary>シートを初期化します。</summary>
        ''' <param name="sheets">シート</param>
        ''' <param name="settings">基となる入力データ</param>
        ''' <param name="equipment">編集対象の室外機</param>
        Public Sub New(sheets As Midarel.St.UI.Forms.Control.SettingSheet, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            ' The room humidity bounds are set once here from DefaultManager. ChangeInputLimit
            ' never touches them, because it only adjusts the three temperature editors.
            MyBase.New(sheets, settings)

            _equipment = equipment

            '室内湿度の入力範囲をデータベースから設定
            Dim manager = New Manager.DefaultManager()
            Dim defaultvalue = manager.GetDefault()

            ' The cell's editor object is fetched, its bounds are changed and it is assigned back
            ' to the cell. The other number-editor changes below follow the same fetch, modify and
            ' reassign pattern.
            Dim roomHumidityEditor = CType(Me.Sheets(Columns.Value, Rows.RoomHumidity).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            roomHumidityEditor.MaxValue = defaultvalue.RoomHumidity.Maximum
            roomHumidityEditor.MinValue = defaultvalue.RoomHumidity.Minimum
            Me.Sheets(Columns.Value, Rows.RoomHumidity).Editor = roomHumidityEditor
        End Sub

        ''' <summary>シートを初期化します。</summary>
        Public Sub Initialize()
            ' Order matters here. ChangeInputLimit sets the temperature editor bounds before Clear
            ' writes the standard temperatures, and ChangeSheetStyle runs last because its
            ' required-field marks depend on the GroupType and PMVFlag values Clear has just
            ' reset.
            ChangeInputLimit()

            Clear()

            ChangeSheetStyle()
        End Sub

        ''' <summary>シートを検査します。</summary>
        Public Sub Check()
            ' Checks run in a fixed order and the first failure throws, so the user is sent to one
            ' cell at a time: model name first, then pipe lengths, temperatures, capacity, group,
            ' PMV, air flow, accessories and finally the connection rules. CheckCapacity may write
            ' the auto-selected capacity into the sheet, and the checks after it see that value.
            Sheets.ManualInput()

            '形名が未指定
            If String.IsNullOrEmpty(Sheets.GetText(Columns.Value, Rows.ModelName).Trim()) Then
                Throw New InadequateInputException(405, Sheets, Columns.Value, Rows.ModelName)
            End If

            ' The pipe length, cooling and heating checks depend on the Specify options; every
            ' check from CheckCapacity onward runs unconditionally.
            If Settings.OptionSetting.Specify.IndoorPipeDiffCheck Then
                '配管長をチェックする場合
                CheckPipeDiff()
            End If

            If Settings.OptionSetting.Specify.IndoorCoolingCheck Then
                '「冷房時の設計温度条件内」チェックがONの場合、温度を検査する
                CheckCooling()
            End If

            ' Heating is skipped entirely when cooling-only priority is set. ChangeRequiredField
            ' hides the heating capacity row in the same case, and GetValue stores 0 for a hidden
            ' capacity row.
            If Not Settings.OptionSetting.Specify.PriorityCoolingOnly AndAlso Settings.OptionSetting.Specify.IndoorHeatingCheck Then
                '冷房専用優先でなく、「暖房時の設計温度条件内」チェックがONの場合、
                '暖房時の検査を行う
                CheckHeating()
            End If

            '能力選択されているか
            CheckCapacity()

            'グループでグループ設定がされていない
            CheckGroup()

            'PMV接続する場合、長さが入力されていない
            CheckPmv()

            '風量調整幅が入力可能であるとき、範囲外の値である
            CheckAirFlowVariation()

            '接続不可能なオプションが選択されているか
            CheckAccessory()

            '接続規則
            CheckConnectingRule()
        End Sub

        ''' <summary>
        ''' Validates the pipe lengths, the height difference and the PMV dimensions against limits
        ''' from AllowableManager. When no outdoor unit is attached, it checks against every outdoor
        ''' configuration that could apply.
        ''' </summary>
        Private Sub CheckPipeDiff()
            Dim editindoor = New Entity.IndoorDetails(_editIndoor, Settings, _equipment)

            ' Walks rows 16 to 19 but skips EquivalentToBranchLength, so three rows must be filled
            ' in; this relies on the numeric order of the Rows constants. A row counts as missing
            ' only if it is visible, enabled and 0. The whole test is skipped for a OneByOne unit.
            For rowIndex = Rows.EquivalentToOutdoorLength To Rows.ActualToBranchLength
                'チェック対象項目が全て入力されているか
                If rowIndex <> Rows.EquivalentToBranchLength Then

                    '一台制御でない場合にはスキップする
                    If editindoor.OneByOne = False Then
                        Dim inputedValue = Sheets.GetValue(Of Double)(Columns.Value, rowIndex)
                        If Sheets.Rows(rowIndex).Hidden = False And Sheets(Columns.Value, rowIndex).Enabled AndAlso inputedValue = 0 Then
                            Throw New InadequateInputException(501, Sheets, Columns.Value, rowIndex)
                        End If
                    End If

                End If
            Next

            ' The PMV connection checkbox is read into createByCoolingPriority. It is passed to
            ' every AllowableManager lookup and to the PMV dimension check at the end of this
            ' method.
            Dim createByCoolingPriority = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag)
            Dim allowableManager = New AllowableManager

            ' 換算パイプ長・実パイプ長・高低差の判定用データ準備
            Dim saveUnitTypes = New List(Of Integer)


            Dim capacityName = ""
            Dim mainPower As Double = 0D
            Dim phases = New List(Of PhaseSystem)
            Dim highEffeciencies = New List(Of Boolean)
            Dim dxIFRAs = New List(Of Boolean)
            Dim indoorSelectionModes = New List(Of IndoorSelectionMode)
            Dim coolingOnlyList = New List(Of Boolean)

            ' With a known outdoor unit, each of the six lists gets exactly one value from it,
            ' which gives a single pattern below. Without one, every combination is enumerated:
            ' all usable unit types, all PhaseSystem values, both efficiency flags, both DX/IFRA
            ' flags, all IndoorSelectionMode values and both cooling-only flags. In that case
            ' capacityName stays empty and mainPower stays 0.
            Dim outdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_editIndoor.OutdoorUnitNo)
            If outdoorSetting IsNot Nothing Then
                '室外機が決まっている場合
                Dim outdoorDetails As New Entity.OutdoorDetails(outdoorSetting, Settings, _equipment)
                saveUnitTypes.Add(outdoorDetails.UnitType)
                capacityName = outdoorDetails.CapacityName
                mainPower = outdoorDetails.MainPower
                phases.Add(outdoorDetails.PhaseSystem)
                highEffeciencies.Add(outdoorDetails.IsHighEffeciency)
                dxIFRAs.Add(outdoorDetails.ContainsOverBoundaryDxIFRA())
                indoorSelectionModes.Add(outdoorDetails.IndoorSelectionMode)
                coolingOnlyList.Add(outdoorDetails.IsCoolingOnly())
            Else
                ' 取り得る限界配管長を求める
                ' 一般的なすべてが接続可能であるという場合に、室外機選択を行っていない状態の室内機入力を想定して調べる

                ' Unit種類より取り得る形名最大値を取得
                For Each uk As Entity.UnitEntity In UnitManager.Instance().GetUsableUnitCollection(_equipment)
                    saveUnitTypes.Add(uk.No)
                Next

                ' PhaseSystemの数だけ取得
                For Each ps As PhaseSystem In [Enum].GetValues(GetType(PhaseSystem))
                    phases.Add(ps)
                Next

                ' 高効率品／標準品
                highEffeciencies.AddRange({False, True})

                ' DX/IFRA
                dxIFRAs.AddRange({False, True})

                indoorSelectionModes.AddRange([Enum].GetValues(GetType(IndoorSelectionMode)).Cast(Of IndoorSelectionMode))

                coolingOnlyList.AddRange({False, True})
            End If

            ' Cross product of the six lists. For example, 3 unit types, 2 phases and 2 selection
            ' modes give 3 × 2 × 2 × 2 × 2 × 2 = 96 patterns. Each pattern can throw, so the
            ' strictest positive limit over all patterns is the one that binds.
            Dim pattenList =
                From unitType In saveUnitTypes,
                     phase In phases,
                     highEffeciency In highEffeciencies,
                     dxIFRA In dxIFRAs,
                     mode In indoorSelectionModes,
                     coolingOnly In coolingOnlyList
                Select UnitType = unitType, Phase = phase, HighEffecienty = highEffeciency, DxIFRA = dxIFRA, IndoorSelectionMode = mode, IsCoolingOnly = coolingOnly

            For Each pattern In pattenList
                If Sheets.Rows(Rows.EquivalentToOutdoorLength).Hidden = False And Sheets(Columns.Value, Rows.EquivalentToOutdoorLength).Enabled Then

                    '入力限界チェック
                    Dim maxLiness = allowableManager.GetMaxFurtherstLengthActual(pattern.UnitType, capacityName, createByCoolingPriority, pattern.Phase, mainPower, pattern.HighEffecienty, pattern.DxIFRA, pattern.IndoorSelectionMode, pattern.IsCoolingOnly, Settings.Customer)
                    ' A limit of 0 or less means no limit for that pattern. The same
                    ' furthest-length limit applies to both the equivalent and the actual outdoor
                    ' length. For example, with a limit of 150, an actual length of 160 throws on
                    ' ActualToOutdoorLength even if the equivalent length is 140.
                    If maxLiness > 0 Then

                        If Sheets.GetValue(Of Double)(Columns.Value, Rows.EquivalentToOutdoorLength) > maxLiness Then
                            Throw New InadequateInputException(511, Sheets, Columns.Value, Rows.EquivalentToOutdoorLength)
                        End If

                        If Sheets.GetValue(Of Double)(Columns.Value, Rows.ActualToOutdoorLength) > maxLiness Then
                            Throw New InadequateInputException(511, Sheets, Columns.Value, Rows.ActualToOutdoorLength)
                        End If
                    End If
                End If

                ' Branch length limits apply only when the unit is not OneByOne. A unit connected
                ' to an FS unit takes its limit from GetLengthMaxRealFSUnit, which also depends on
                ' whether that FS unit is a new model; any other unit uses GetMaxIndoorLength.
                If editindoor.OneByOne = False Then

                    Dim maxLength As Double
                    If editindoor.IsConnectedFSUnit() Then
                        maxLength = allowableManager.GetLengthMaxRealFSUnit(pattern.UnitType, mainPower, editindoor.GetConnectedFSUnit().IsNewModel)
                    Else
                        maxLength = allowableManager.GetMaxIndoorLength(pattern.UnitType, capacityName, createByCoolingPriority, pattern.Phase, mainPower, pattern.DxIFRA, pattern.IndoorSelectionMode)
                    End If

                    If maxLength > 0 Then
                        If Sheets.GetValue(Of Double)(Columns.Value, Rows.ActualToBranchLength) > maxLength Then
                            Throw New InadequateInputException(511, Sheets, Columns.Value, Rows.ActualToBranchLength)
                        End If
                    End If
                End If
            Next

            ' 室外機が決まっている場合
            If outdoorSetting IsNot Nothing Then
                Dim outdoorDetails As New Entity.OutdoorDetails(outdoorSetting, Settings, _equipment)
                ' Height difference is compared by magnitude, so −40 and 40 are treated alike.
                ' This check runs only when the outdoor unit is known, and it uses that unit's own
                ' values rather than the pattern list.
                Dim height = System.Math.Abs(Sheets.GetValue(Of Double)(Columns.Value, Rows.HeightDiff))

                Dim maxHeight = allowableManager.GetMaxInOutDiffHeight(outdoorDetails.UnitType, outdoorDetails.CapacityName, createByCoolingPriority, outdoorDetails.PhaseSystem, mainPower, outdoorDetails.OutdoorUnitPosition, 0, 0, outdoorDetails.ContainsOverBoundaryDxIFRA(), outdoorDetails.IndoorSelectionMode, outdoorDetails.IsCoolingOnly())

                If maxHeight > 0 AndAlso height > maxHeight Then
                    Throw New InadequateInputException(511, Sheets, Columns.Value, Rows.HeightDiff)
                End If

            End If


            ' PMV length must lie in the inclusive range PMVLengthMin to PMVLengthMax from
            ' DefaultManager. A height is required unless the in-list position is ticked, which is
            ' the same position for which SetValue disables the height cell.
            If createByCoolingPriority Then
                ' PMVの寸法が条件から外れている
                Dim defaultmanager = New DefaultManager
                Dim tabledefault = defaultmanager.GetDefault()
                Dim value As Integer = Sheets.GetValue(Of Integer)(Columns.Value, Rows.PMVLength)
                If value < tabledefault.PMVLengthMin OrElse tabledefault.PMVLengthMax < value Then
                    Throw New InadequateInputException(512, Sheets, Columns.Value, Rows.PMVLength)
                End If
                If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVPosInList) = False AndAlso Sheets.GetValue(Of Integer)(Columns.Value, Rows.PMVHeight) = 0 Then
                    Throw New InadequateInputException(512, Sheets, Columns.Value, Rows.PMVHeight)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Each cooling temperature must be non-zero and inside the range for the current model
        ''' type. The zero test comes before the range test, so 0 is rejected even where the range
        ''' would include it. The wet bulb is then also tested against IndoorTemperatureRule for the
        ''' outdoor unit type.
        ''' </summary>
        Private Sub CheckCooling()
            Dim manager = New TemperatureDefaultsManager
            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))

            ' 冷房乾球温度
            If Sheets.IsZero(Columns.Value, Rows.CoolingDry) Then
                Throw New InadequateInputException(505, Sheets, Columns.Value, Rows.CoolingDry)
            End If
            If defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Within(Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry)) = False Then
                Throw New InadequateInputException(505, Sheets, Columns.Value, Rows.CoolingDry)
            End If

            ' 冷房湿球温度
            If Sheets.IsZero(Columns.Value, Rows.CoolingWet) Then
                Throw New InadequateInputException(505, Sheets, Columns.Value, Rows.CoolingWet)
            End If
            If defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Within(Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet)) = False Then
                Throw New InadequateInputException(505, Sheets, Columns.Value, Rows.CoolingWet)
            End If

            '温度の上限下限チェック
            Dim outdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_editIndoor.OutdoorUnitNo)
            ' If(…, Nothing) gives the default UnitTypes value when no outdoor unit is attached,
            ' so the rule is still evaluated in that case.
            Dim unitType As UnitTypes = If(outdoorSetting IsNot Nothing, outdoorSetting.UnitType, Nothing)

            Dim rule = New Connects.Rules.IndoorTemperatureRule(Me.Settings)
            If rule.IsMatch(Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet), unitType) = False Then
                Throw New InadequateInputException(515, Sheets, Columns.Value, Rows.CoolingWet)
            End If

            ' 冷却能力が入力されていない
            If IsCheckCoolingCapacity() Then
                ' A Demand cell is required only when both the option and the model type ask for
                ' it; see IsCheckCoolingCapacity and IsCheckSensibleCapacity.
                If Sheets.IsZero(ColumnsIndoorCapacity.Demand, Rows.CoolingCapacity) Then
                    Throw New InadequateInputException(507, Sheets, ColumnsIndoorCapacity.Demand, Rows.CoolingCapacity)
                End If
            End If

            ' 顕熱能力が入力されていない
            If IsCheckSensibleCapacity() Then
                If Sheets.IsZero(ColumnsIndoorCapacity.Demand, Rows.SensibleCapacity) Then
                    Throw New InadequateInputException(507, Sheets, ColumnsIndoorCapacity.Demand, Rows.SensibleCapacity)
                End If
            End If
        End Sub

        ''' <summary>冷却能力が入力されているかチェックしますか。</summary>
        Private Function IsCheckCoolingCapacity() As Boolean
            ' True only when the option requests the check and the current model type requires a
            ' cooling capacity. ChangeSheetLimit hides the same row for model types that do not
            ' require it.
            Return Settings.OptionSetting.Specify.IsCheckCoolingCapacity() AndAlso _currentModelType.RequireCoolingCapacity()
        End Function

        ''' <summary>顕熱能力が入力されているかチェックしますか。</summary>
        Private Function IsCheckSensibleCapacity() As Boolean
            Return Settings.OptionSetting.Specify.IsCheckSensibleCapacity() AndAlso _currentModelType.RequireSensibleCapacity()
        End Function

        ''' <summary>
        ''' The heating wet bulb is tested with an explicit = 0 rather than IsZero, and then against
        ''' the range for the current model type. The heating demand capacity must be non-zero
        ''' whatever the model type.
        ''' </summary>
        Private Sub CheckHeating()
            Dim manager = New TemperatureDefaultsManager
            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))

            ' 暖房時未入力
            If Sheets.GetValue(Of Double)(Columns.Value, Rows.HeatingWet) = 0 Then
                Throw New InadequateInputException(506, Sheets, Columns.Value, Rows.HeatingWet)
            End If

            ' 範囲外の値を入れている
            If defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Within(Sheets.GetValue(Of Double)(Columns.Value, Rows.HeatingWet)) = False Then
                Throw New InadequateInputException(506, Sheets, Columns.Value, Rows.HeatingWet)
            End If

            ' 暖房能力が入力されていない
            If Sheets.GetValue(Of Double)(ColumnsIndoorCapacity.Demand, Rows.HeatingCapacity) = 0 Then
                Throw New InadequateInputException(508, Sheets, ColumnsIndoorCapacity.Demand, Rows.HeatingCapacity)
            End If
        End Sub

        ''' <summary>
        ''' Works on a clone carrying the current model type and sheet values, so IndoorDetails can
        ''' compute the requested capacity without touching the edited unit. In auto mode the chosen
        ''' capacity number is written into the sheet, so later checks and Regist see it. In manual
        ''' mode the selection must be positive, a comparable capacity must exist, and
        ''' IndoorDetails.CheckCapacity must accept the selected one.
        ''' </summary>
        Private Sub CheckCapacity()
            Dim tempIndoorSetting = CType(_editIndoor.Clone(), Midarel.Entity.IndoorSetting)
            tempIndoorSetting.ModelType = _currentModelType
            GetValue(tempIndoorSetting, False)
            Dim indoor = New Entity.IndoorDetails(tempIndoorSetting, Settings, _equipment)

            Dim capacity = indoor.GetRequestCapacity()

            ' Checkするかに依らず能力候補は取得する
            If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto) Then
                ' 自動選択する場合
                If capacity Is Nothing Then
                    ' 比較する能力がわからない場合
                    Throw New InadequateInputException(410, Sheets, Columns.Value, Rows.CapacityName)
                End If

                ' 自動設定
                Sheets.SetValue(Columns.Value, Rows.CapacityName, capacity.No)

            Else

                ' A capacity number of 0 or less counts as no selection.
                If Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName) <= 0 Then
                    ' 能力が選択されていない
                    Throw New InadequateInputException(408, Sheets, Columns.Value, Rows.CapacityName)
                End If

                If capacity Is Nothing Then
                    ' 比較する能力がわからない場合
                    Throw New InadequateInputException(410, Sheets, Columns.Value, Rows.CapacityName)
                End If

                ' 必要な能力と単位の能力を比較する
                If indoor.CheckCapacity() = False Then
                    ' 選択された能力が必要能力より低い場合
                    Throw New InadequateInputException(413, Sheets, Columns.Value, Rows.CapacityName)
                End If
            End If
        End Sub

        ''' <summary>
        ''' GroupType 1 requires a name, and GroupType 2 requires a header unit that exists in the
        ''' zone. Any other value is not checked. GetRequiredFieldRowIndexes marks the same rows for
        ''' the same values.
        ''' </summary>
        Private Sub CheckGroup()
            Select Case Sheets.GetValue(Of Integer)(Columns.Value, Rows.GroupType)
                Case 1
                    ' 名称が設定されていない
                    If String.IsNullOrEmpty(Sheets.GetText(Columns.Value, Rows.Name).Trim()) Then
                        Throw New InadequateInputException(406, Sheets, Columns.Value, Rows.Name)
                    End If
                Case 2
                    Dim headerIndoorNo = Sheets.GetValue(Of Integer)(Columns.Value, Rows.HeaderIndoorUnit)
                    ' 親機に設定している室内機が存在しない (ZONE内に存在しない)
                    If Settings.ZoneSetting.GetIndoorSetting(headerIndoorNo) Is Nothing Then
                        Throw New InadequateInputException(513, Sheets, Columns.Value, Rows.HeaderIndoorUnit)
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Tests only for a zero length. The min/max test lives in CheckPipeDiff, which runs only
        ''' when the pipe length option is on, so with that option off any non-zero length passes
        ''' here.
        ''' </summary>
        Private Sub CheckPmv()
            ' PMV接続ありの場合、PMVの送り勝手方向寸法が未入力である
            If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag) Then
                If Sheets.GetValue(Of Double)(Columns.Value, Rows.PMVLength) = 0 Then
                    Throw New InadequateInputException(501, Sheets, Columns.Value, Rows.PMVLength)
                End If
            End If
        End Sub

        Private Sub CheckAirFlowVariation()
            If Sheets(Columns.Value, Rows.AirFlowVariation).Enabled AndAlso Not Sheets.Rows(Rows.AirFlowVariation).Hidden Then
                Dim airFlowPercentage = Sheets.GetValue(Of Integer)(Columns.Value, Rows.AirFlowVariation)
                ' The range is inclusive: 80 and 120 pass, 79 and 121 fail. The check is skipped
                ' when the cell is disabled or hidden, and ChangeAirFlowCellEnabled writes 100
                ' when it disables the cell.
                If airFlowPercentage < 80 OrElse 120 < airFlowPercentage Then
                    Throw New InadequateInputException(411, Sheets, Columns.Value, Rows.AirFlowVariation)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each selected option from the Optionals row tag is checked against both remote control
        ''' cells. A remote control number of 0 or less is skipped.
        ''' </summary>
        Private Sub CheckAccessory()
            Dim accessories = CType(Sheets.Rows(Rows.Optionals).Tag, Midarel.Entity.KeyValueCollection)
            Dim manager = New OptionalAccessoryManager

            Dim checkAccessoryNotMatch =
                Sub(accessory As Entity.OptionalAccessoryEntity, rowIndex As Integer)
                    Dim remocon = Sheets.GetValue(Of Integer)(Columns.Value, rowIndex)
                    If remocon > 0 Then
                        Dim remoteControl = _equipment.GetRemoteControl(_currentModelType, remocon)
                        ' The remote control's name is looked up in the accessory's
                        ' NotCombinationRemocon list. The message is filled with the accessory
                        ' type name, the accessory name, wording for a wired or wireless remote
                        ' and the remote control name.
                        If accessory.NotCombinationRemocon.Contains(remoteControl.Name) Then
                            Throw New InadequateInputException(Sheets.MessageManager.GetMessage(414, {accessory.AccessoryType.TypeName(), accessory.AccessoryName, If(remoteControl.Wireless, "Wireless remote control kit", "Wired remote controller"), remoteControl.Name}), Sheets, Columns.Value, rowIndex)
                        End If
                    End If
                End Sub

            For Each kv As Midarel.Entity.KeyValueEntity In accessories
                Dim accessory As Entity.OptionalAccessoryEntity = manager.GetAccessory(_currentModelType, kv.Value)

                checkAccessoryNotMatch(accessory, Rows.RemoteControl1)
                checkAccessoryNotMatch(accessory, Rows.RemoteControl2)
            Next
        End Sub

        ''' <summary>
        ''' Runs ConnectingChecker on the whole settings. Before that, it snapshots the edited unit
        ''' into a clone, because the checker's delegate writes into the live unit.
        ''' </summary>
        Private Sub CheckConnectingRule()
            Dim editIndoor = CType(_editIndoor.Clone(), Midarel.Entity.IndoorSetting)
            Try
                ' The delegate copies the sheet into the live _editIndoor, not a clone, so
                ' whatever the checker evaluates after invoking it sees the edited values. It
                ' returns True in every case.
                Dim checker = New Calculater.ConnectingChecker(Me.Settings, Me._equipment, Function()
                                                                                               _editIndoor.ModelType = _currentModelType
                                                                                               GetValue(_editIndoor, False)
                                                                                               Return True
                                                                                           End Function, Nothing, Nothing)
                checker.Check()
            Catch e As Calculater.ExceedPowerException
                ' A power overflow from the checker is turned into an input error placed on the
                ' capacity cell.
                Throw ExceedPowerToInputExceptionConverter.Convert(e, Sheets, Columns.Value, Rows.CapacityName)
            Finally
                ' Restores the edited unit from the snapshot whether the check passed or threw.
                ' Validation therefore leaves _editIndoor as it was, and only Regist commits sheet
                ' values.
                _editIndoor.CopyFrom(editIndoor)
            End Try
        End Sub

        ''' <summary>シートをクリアします。</summary>
        Public Sub Clear()
            ' KeyAction.EndEdit runs before the values are overwritten.
            Sheets.KeyAction(KeyAction.EndEdit)
            ' Text cells are emptied and numeric cells are zeroed. CapacityName and HumidifierType
            ' are set to -1; -1 is also the value SetCapacityCombo writes after rebuilding its
            ' list. The zero temperatures and humidity written here are replaced further down by
            ' standard values.
            Sheets.SetValue(Columns.Value, Rows.No, String.Empty)          ' 番号
            Sheets.SetValue(Columns.Value, Rows.ModelName, String.Empty)   ' 形名
            Sheets.SetValue(Columns.Value, Rows.Name, String.Empty)        ' 名称
            Sheets.SetValue(Columns.Value, Rows.Room, String.Empty)        ' 室名
            Sheets.SetValue(Columns.Value, Rows.Floor, String.Empty)       ' フロア/エリア
            Sheets.SetValue(Columns.Value, Rows.CapacityAuto, 0)            ' 能力自動選択
            Sheets.SetValue(Columns.Value, Rows.CapacityName, -1)         ' 能力
            Sheets.SetValue(Columns.Value, Rows.GroupType, 0)               ' グループ設定
            Sheets.SetValue(Columns.Value, Rows.HeaderIndoorUnit, 0)        ' 親機に設定している室内機
            Sheets.SetValue(Columns.Value, Rows.CoolingDry, 0)       ' 冷房時エアコン吸込み空気乾球温度
            Sheets.SetValue(Columns.Value, Rows.CoolingWet, 0)       ' 冷房時エアコン吸込み空気湿球温度
            Sheets.SetValue(Columns.Value, Rows.RoomHumidity, 0)            ' 室内湿度
            Sheets.SetValue(Columns.Value, Rows.HeatingWet, 0)     ' 暖房時エアコン吸込み空気湿球温度
            ' The Limit column of the three capacity rows shows "-" until ChangeUsageLimit fills
            ' it for a selected capacity. The Demand column holds the user's required capacities.
            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.CoolingCapacity, "-")     ' 冷却能力
            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.SensibleCapacity, "-")    ' 顕熱能力
            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.HeatingCapacity, "-")    ' 暖房能力

            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.CoolingCapacity, 0.0)
            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.SensibleCapacity, 0.0)
            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.HeatingCapacity, 0.0)

            Sheets.SetValue(Columns.Value, Rows.EquivalentToOutdoorLength, 0)
            Sheets.SetValue(Columns.Value, Rows.EquivalentToBranchLength, 0)
            Sheets.SetValue(Columns.Value, Rows.ActualToOutdoorLength, 0)
            Sheets.SetValue(Columns.Value, Rows.ActualToBranchLength, 0)
            Sheets.SetValue(Columns.Value, Rows.ActualToFSUnitLength, 0)
            Sheets.SetValue(Columns.Value, Rows.HeightDiff, 0)
            Sheets.SetValue(Columns.Value, Rows.PipeSize, 0)
            Sheets.SetValue(Columns.Value, Rows.AirFlowSpeed, 0)
            Sheets.SetValue(Columns.Value, Rows.AirFlowVolume, 0)
            Sheets.SetValue(Columns.Value, Rows.AirFlowVariation, 100)
            Sheets.SetValue(Columns.Value, Rows.RemoteControl1, 0)
            Sheets.SetValue(Columns.Value, Rows.RemoteControl2, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVFlag, 0)     ' PMV
            Sheets.SetValue(Columns.Value, Rows.PMVPosUpper, 0) ' PMV位置
            Sheets.SetValue(Columns.Value, Rows.PMVPosInList, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosLower, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVHeight, 0)       ' PMV 縦寸法
            Sheets.SetValue(Columns.Value, Rows.PMVLength, 2)       ' PMV 送り勝手方向寸法
            Sheets.SetValue(Columns.Value, Rows.HumidifierFlag, 0)
            Sheets.SetValue(Columns.Value, Rows.HumidifierType, -1)
            Sheets.SetValue(Of Integer)(Columns.Value, Rows.FanSpeed, FanSpeedType.High)
            Sheets.SetValue(Columns.Value, Rows.HeaterFlag, False)
            Sheets.SetValue(Columns.Value, Rows.HeaterVolume, 0)
            ' A fresh empty collection goes into the row's Tag. This tag is the working set of
            ' selected accessories used by GetValue, CheckAccessory and AdjustAccessories.
            Sheets.Rows(Rows.Optionals).Tag = New Midarel.Entity.KeyValueCollection
            Sheets(Columns.Value, Rows.HeaderIndoorUnit).Enabled = False

            '温度関連
            Dim manager = New TemperatureDefaultsManager
            ' Temperatures and humidity get the standard values for the current model type and
            ' settings, so CurrentModelType has to be set before Clear for these defaults to match
            ' the model.
            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))

            Sheets.SetValue(Columns.Value, Rows.CoolingDry, defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Standard)
            Sheets.SetValue(Columns.Value, Rows.CoolingWet, defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Standard)
            Sheets.SetValue(Columns.Value, Rows.HeatingWet, defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Standard)

            Dim roomHumidityManager = New Manager.DefaultManager
            Dim roomHumidity = roomHumidityManager.GetDefault()
            Sheets.SetValue(Columns.Value, Rows.RoomHumidity, roomHumidity.RoomHumidity.Standard)

            ' 能力コンボボックス初期化
            Dim editor As New GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor()
            ' A new non-editable combo with no items replaces the capacity editor;
            ' SetCapacityCombo fills it once a model is chosen.
            editor.Editable = False
            Sheets(Columns.Value, Rows.CapacityName).Editor = editor

            ' リモコン・加湿器コンボボックス初期化
            SetRemoteControlCombo(-1, -1)
            ' The remote control and humidifier combos are rebuilt with model and capacity number
            ' -1. Entries beyond the first are added only when a model and a capacity are found
            ' for the numbers given.
            SetHumidifierCombo(-1, -1)

            Sheets(Columns.Value, Rows.HumidifierType).Enabled = False

            ' The optional inputs end up disabled here; ChangeSheetLimit enables them again
            ' according to the chosen model.
            ChangeCapacityCellEnabled(False)
            Sheets(Columns.Value, Rows.PMVFlag).Enabled = False
            Me.ClearPmvControl()
            Me.ChangePmvCellEnabled(False)
            ChangeAirFlowCellEnabled(False)

            ChangeHeaterCellEnabled(False)
        End Sub

        ''' <summary>能力の選択方式にしたがってコントロールを使用可否を設定します。</summary>
        ''' <param name="isAuto">自動選択する場合に真</param>
        Public Sub ChangeCapacityCellEnabled(isAuto As Boolean)
            ' Auto selection disables manual choice of capacity. The CapacityAuto cell itself is
            ' governed by ChangeSheetLimit.
            Sheets(Columns.Value, Rows.CapacityName).Enabled = Not isAuto
        End Sub

        ''' <summary>温度関連の行表示を切り替える</summary>
        Private Sub ChangeTemperatureRowVisible()
            Dim outdoor = Settings.OutdoorSettings.GetOutdoorSetting(_editIndoor.OutdoorUnitNo)
            ' The comparison on a null outdoor setting yields Nothing, and GetValueOrDefault turns
            ' that into False. The temperature rows therefore stay visible with no outdoor unit
            ' and hide only for the Direct selection mode.
            Dim hiddenTemperature As Boolean = (outdoor?.IndoorSelectionMode = IndoorSelectionMode.Direct).GetValueOrDefault(False)

            Sheets.Rows(Rows.CoolingDry).Hidden = hiddenTemperature
            Sheets.Rows(Rows.CoolingWet).Hidden = hiddenTemperature
            Sheets.Rows(Rows.RoomHumidity).Hidden = hiddenTemperature
            Sheets.Rows(Rows.HeatingWet).Hidden = hiddenTemperature
        End Sub

        ''' <summary>PMVの入力データをクリアします。</summary>
        Public Sub ClearPmvControl()
            ' Resets the PMV flag, the three position cells, the height and the length to 0
            ' without changing which cells are enabled; callers pair it with ChangePmvCellEnabled.
            Sheets.SetValue(Columns.Value, Rows.PMVFlag, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosUpper, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosInList, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosLower, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVHeight, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVLength, 0)
        End Sub

        ''' <summary>
        ''' Enables the PMV checkbox only for a model and capacity that can take a PMV. Otherwise it
        ''' clears the PMV input, and then it sets the dependent cells.
        ''' </summary>
        Public Sub ChangePmvConnectable()
            'PMVテキストセル・PMVリストセルの編集可否変更
            Dim editindoor = New Entity.IndoorDetails(_editIndoor, Settings, _equipment)
            Dim indoorModels As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(_currentModelType)

            Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(_currentModelType, Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName))

            ' VB evaluates And and AndAlso at the same level from left to right. The model must
            ' therefore exist and allow PMV, and the selected capacity must not forbid it. A
            ' capacity that is not found, or that has no IsConnectableToPmv value, counts as
            ' allowed.
            Dim pmvConnectable = indoorModels IsNot Nothing AndAlso indoorModels.IsConnectablePmv And
                                  If(capacity IsNot Nothing AndAlso capacity.IsConnectableToPmv.HasValue, capacity.IsConnectableToPmv.Value, True)

            Sheets(Columns.Value, Rows.PMVFlag).Enabled = pmvConnectable

            If Not pmvConnectable Then
                Me.ClearPmvControl()
            End If

            ' The position, height and length cells are editable only when PMV is both connectable
            ' and checked. After ClearPmvControl the flag reads False, so they are disabled.
            Dim PmvControlEnable As Boolean = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag) And pmvConnectable
            ChangePmvCellEnabled(PmvControlEnable)
        End Sub

        ''' <summary>PMVの入力欄の編集可否を切り替えます。</summary>
        ''' <param name="isEnable">入力可能の場合に真</param>
        Public Sub ChangePmvCellEnabled(isEnable As Boolean)
            ' PMVFlag itself is not touched here. Its enabled state is set by
            ' ChangePmvConnectable, ChangeSheetLimit and Clear.
            Sheets(Columns.Value, Rows.PMVPosUpper).Enabled = isEnable
            Sheets(Columns.Value, Rows.PMVPosInList).Enabled = isEnable
            Sheets(Columns.Value, Rows.PMVPosLower).Enabled = isEnable
            Sheets(Columns.Value, Rows.PMVHeight).Enabled = isEnable
            Sheets(Columns.Value, Rows.PMVLength).Enabled = isEnable
        End Sub

        Public Sub ChangePmvLengthLimit(pmvConnected As Boolean)
            'PMV基準管理マスタの入力限界を設定
            Dim pmvLengthEditor = CType(Sheets(Columns.Value, Rows.PMVLength).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            ' With PMV connected, the length is bounded by the PMV range from DefaultManager;
            ' otherwise both editor bounds are set to 0.
            If pmvConnected Then
                Dim manager = New DefaultManager
                Dim defaultvalue = manager.GetDefault()
                pmvLengthEditor.MinValue = defaultvalue.PMVLengthMin
                pmvLengthEditor.MaxValue = defaultvalue.PMVLengthMax
            Else
                pmvLengthEditor.MinValue = 0D
                pmvLengthEditor.MaxValue = 0D
            End If
            Sheets(Columns.Value, Rows.PMVLength).Editor = pmvLengthEditor
        End Sub

        ''' <summary>ヒータ関連の入力データをクリアします。</summary>
        Public Sub ClearHeaterControl()
            ' Turns the heater flag off and the volume to 0; ChangeSheetLimit uses this when the
            ' model cannot take a heater.
            Sheets.SetValue(Columns.Value, Rows.HeaterFlag, False)
            Sheets.SetValue(Columns.Value, Rows.HeaterVolume, 0)
        End Sub

        ''' <summary>ヒータの入力欄の編集可否を切り替えます。</summary>
        ''' <param name="isEnable">入力可能の場合に真</param>
        Public Sub ChangeHeaterCellEnabled(isEnable As Boolean)
            Sheets.Rows(Rows.Optionals).Enabled = isEnable
        End Sub

        ''' <summary>風量調整の入力欄の編集可否を切り替えます。</summary>
        ''' <param name="isEnable">入力可能の場合に真</param>
        Public Sub ChangeAirFlowCellEnabled(isEnable As Boolean)
            Sheets(Columns.Value, Rows.AirFlowVariation).Enabled = isEnable
            ' Disabling resets the variation to 100, which sits inside the 80 to 120 range that
            ' CheckAirFlowVariation enforces.
            If Not isEnable Then
                Sheets.SetValue(Of Double)(Columns.Value, Rows.AirFlowVariation, 100)
            End If
        End Sub

        ''' <summary>
        ''' Overload that reads the capacity number currently selected in the sheet.
        ''' </summary>
        Public Sub ChangeUsageLimit()
            Dim capacityNo = Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName)
            ChangeUsageLimit(capacityNo)
        End Sub

        ''' <summary>
        ''' Fills the Limit column of the three capacity rows. Without a matching capacity, all
        ''' three show "-". Otherwise a clone of the edited unit with the current sheet values is
        ''' turned into IndoorDetails, and its TC, SC and HC strings are shortened by getItemText.
        ''' </summary>
        Public Sub ChangeUsageLimit(capacityNo As Integer)
            Dim heatPumpCapacityText = "-"
            Dim heatRecoveryCapacityText = "-"
            Dim coolingOnlyCapacityText = "-"

            Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(_currentModelType, capacityNo)
            If capacity IsNot Nothing Then
                Dim tempIndoorSetting = CType(_editIndoor.Clone(), Midarel.Entity.IndoorSetting)
                tempIndoorSetting.ModelType = _currentModelType
                GetValue(tempIndoorSetting, False)
                Dim tempIndoorDetail = New Entity.IndoorDetails(tempIndoorSetting, Settings, _equipment)

                Dim getItemText =
                    Function(capacityString As String) As String
                        ' Keeps the text up to and including the last "/": "5.6/7.1/8.0" becomes
                        ' "5.6/7.1/", and "12/" stays "12/". An empty string or one without a
                        ' slash becomes "-".
                        If String.IsNullOrEmpty(capacityString) OrElse capacityString.IndexOf("/"c) < 0 Then
                            Return "-"
                        Else
                            Return capacityString.Substring(0, capacityString.LastIndexOf("/"c) + 1)
                        End If
                    End Function

                ' TC is written to the cooling capacity row, SC to the sensible row and HC to the
                ' heating row, through these three locals in that order.
                heatPumpCapacityText = getItemText(tempIndoorDetail.TC)
                heatRecoveryCapacityText = getItemText(tempIndoorDetail.SC)
                coolingOnlyCapacityText = getItemText(tempIndoorDetail.HC)
            End If

            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.CoolingCapacity, heatPumpCapacityText)
            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.SensibleCapacity, heatRecoveryCapacityText)
            Sheets.SetValue(ColumnsIndoorCapacity.Limit, Rows.HeatingCapacity, coolingOnlyCapacityText)
        End Sub

        ''' <summary>入力限界を設定します。</summary>
        ''' <param name="modelNo">室内機形名No</param>
        Public Sub ChangeSheetLimit(modelNo As Integer)
            ' modelNo has to resolve to a model the equipment knows, because the private overload
            ' reads the model's members directly.
            ChangeSheetLimit(_equipment.GetIndoorModel(modelNo))
        End Sub

        Private Sub ChangeSheetLimit(model As Midarel.Entity.IndoorModel)
            Dim indoor = New Entity.IndoorDetails(_editIndoor, Settings, _equipment)

            '室内機の入力制限
            Dim pmvConnected = model.IsConnectablePmv
            ' For a PMV-capable model, the dependent cells follow the existing flag, and the
            ' length bounds are the table range only when the flag is set. Any other model loses
            ' its PMV input.
            Sheets(Columns.Value, Rows.PMVFlag).Enabled = pmvConnected
            If pmvConnected Then
                Dim pmvEnable As Boolean = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag)
                ChangePmvCellEnabled(pmvEnable)
                ChangePmvLengthLimit(pmvEnable)

            Else
                ChangePmvCellEnabled(False)
                ChangePmvLengthLimit(False)
                Me.ClearPmvControl()
            End If

            ' When the model type forbids auto selection, the checkbox is cleared as well as
            ' disabled, so an old True cannot reach CheckCapacity. The capacity combo is then
            ' enabled to match.
            Sheets(Columns.Value, Rows.CapacityAuto).Enabled = model.Type.AllowAutoSelection()
            If Sheets(Columns.Value, Rows.CapacityAuto).Enabled = False Then
                Sheets.SetValue(Columns.Value, Rows.CapacityAuto, False)
            End If
            Dim capacityAuto As Boolean = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto)
            ChangeCapacityCellEnabled(capacityAuto)

            ' Hiding these rows also zeroes the stored values, since GetValue writes 0 for hidden
            ' capacity rows.
            Sheets.Rows(Rows.CoolingCapacity).Hidden = Not model.Type.RequireCoolingCapacity()
            Sheets.Rows(Rows.SensibleCapacity).Hidden = Not model.Type.RequireSensibleCapacity()

            ' For a heater-capable model, the heater cells follow the existing flag; for any other
            ' model, heater input is cleared and disabled.
            Sheets(Columns.Value, Rows.HeaterFlag).Enabled = model.IsConnectableHeater
            If model.IsConnectableHeater Then
                Dim heaterSet As Boolean = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.HeaterFlag)
                ChangeHeaterCellEnabled(heaterSet)
            Else
                Me.ClearHeaterControl()
                ChangeHeaterCellEnabled(False)
            End If

            ChangeAirFlowCellEnabled(model.IsDuctType)

            ' When fan speed is not editable for this model type, it is reset to
            ' FanSpeedType.High, the same value Clear writes.
            Sheets(Columns.Value, Rows.FanSpeed).Enabled = model.Type.AllowEditFanSpeed()
            If Sheets(Columns.Value, Rows.FanSpeed).Enabled = False Then
                Sheets.SetValue(Of Integer)(Columns.Value, Rows.FanSpeed, FanSpeedType.High)
            End If

        End Sub

        ''' <summary>
        ''' Copies every input cell into the given setting. Callers pass a clone with disConnect
        ''' False for checks and previews; within this class, only Regist passes True, and it
        ''' targets the live unit.
        ''' </summary>
        Public Sub GetValue(indoor As Midarel.Entity.IndoorSetting, disConnect As Boolean)
            indoor.UnitName = Sheets.GetText(Columns.Value, Rows.Name)
            indoor.Room = Sheets.GetText(Columns.Value, Rows.Room)
            indoor.Floor = Sheets.GetText(Columns.Value, Rows.Floor)
            indoor.CapacityAuto = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto)
            indoor.CapacityNo = Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName)
            Dim groupData As Integer = Sheets.GetValue(Of Integer)(Columns.Value, Rows.GroupType)
            ' With disConnect True, turning a header into another group type detaches its
            ' followers in the zone: each follower whose ParentID equals this unit's ModelID
            ' becomes GroupType None with ParentID 0. The test reads the entity's old GroupType,
            ' so it must run before GroupType is overwritten below.
            If disConnect AndAlso indoor.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.Header AndAlso groupData <> Midarel.Entity.IndoorSetting.GroupTypes.Header Then
                '一括制御親機を親機以外に設定する場合、自分の子機を無所属にする
                For Each child As Midarel.Entity.IndoorSetting In Settings.ZoneSetting.Children
                    If child.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.Follower AndAlso child.ParentID = indoor.ModelID Then
                        child.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.None
                        child.ParentID = 0
                    End If
                Next
            End If
            indoor.GroupType = groupData
            indoor.ParentID = Sheets.GetValue(Of Integer)(Columns.Value, Rows.HeaderIndoorUnit)
            indoor.CoolingDry = Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry)
            indoor.CoolingWet = Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet)
            indoor.RoomHumidity = Sheets.GetValue(Of Double)(Columns.Value, Rows.RoomHumidity)
            indoor.HeatingWet = Sheets.GetValue(Of Double)(Columns.Value, Rows.HeatingWet)
            ' A hidden capacity row is stored as 0 rather than whatever its Demand cell still
            ' holds, so a model that does not need that capacity carries no old value.
            indoor.CoolingCapacity = If(Sheets.Rows(Rows.CoolingCapacity).Hidden, 0, Sheets.GetValue(Of Double)(ColumnsIndoorCapacity.Demand, Rows.CoolingCapacity))    ' 冷却能力
            indoor.SensibleCapacity = If(Sheets.Rows(Rows.SensibleCapacity).Hidden, 0, Sheets.GetValue(Of Double)(ColumnsIndoorCapacity.Demand, Rows.SensibleCapacity))  ' 顕熱能力
            indoor.HeatingCapacity = If(Sheets.Rows(Rows.HeatingCapacity).Hidden, 0, Sheets.GetValue(Of Double)(ColumnsIndoorCapacity.Demand, Rows.HeatingCapacity))    ' 暖房能力

            indoor.EquivalentToOutdoorLength = Sheets.GetValue(Of Double)(Columns.Value, Rows.EquivalentToOutdoorLength)
            indoor.EquivalentToBranchLength = Sheets.GetValue(Of Double)(Columns.Value, Rows.EquivalentToBranchLength)
            indoor.ActualToOutdoorLength = Sheets.GetValue(Of Double)(Columns.Value, Rows.ActualToOutdoorLength)
            indoor.ActualToBranchLength = Sheets.GetValue(Of Double)(Columns.Value, Rows.ActualToBranchLength)

            indoor.HeightDiff = Sheets.GetValue(Of Double)(Columns.Value, Rows.HeightDiff)
            indoor.AirFlowSpeed = Sheets.GetValue(Of Double)(Columns.Value, Rows.AirFlowSpeed)
            indoor.AirFlowVolume = Sheets.GetValue(Of Double)(Columns.Value, Rows.AirFlowVolume)
            indoor.AirFlowVariation = Sheets.GetValue(Of Double)(Columns.Value, Rows.AirFlowVariation)
            ' A follower stores no remote controls of its own (both numbers are 0); SetValue shows
            ' the header's remote controls for it instead.
            If groupData <> Midarel.Entity.IndoorSetting.GroupTypes.Follower Then
                indoor.RemoteControl1No = Sheets.GetValue(Of Integer)(Columns.Value, Rows.RemoteControl1)
                indoor.RemoteControl2No = Sheets.GetValue(Of Integer)(Columns.Value, Rows.RemoteControl2)
            Else
                indoor.RemoteControl1No = 0
                indoor.RemoteControl2No = 0
            End If
            indoor.IsPmv = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag)
            ' Only one PMV position is kept, taken in the order upper, in list, lower, as 1, 2 or
            ' 3, and 0 when none is ticked. SetValue reverses this mapping.
            If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVPosUpper) Then
                indoor.PmvPosition = 1
            ElseIf Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVPosInList) Then
                indoor.PmvPosition = 2
            ElseIf Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVPosLower) Then
                indoor.PmvPosition = 3
            Else
                indoor.PmvPosition = 0
            End If
            indoor.PmvHeight = Sheets.GetValue(Of Double)(Columns.Value, Rows.PMVHeight)
            indoor.PmvLength = Sheets.GetValue(Of Double)(Columns.Value, Rows.PMVLength)
            indoor.IsHumidifier = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.HumidifierFlag)
            indoor.HumidifierNo = Sheets.GetValue(Of Integer)(Columns.Value, Rows.HumidifierType)
            indoor.FanSpeed = Sheets.GetValue(Of Integer)(Columns.Value, Rows.FanSpeed)
            indoor.HasHeater = Sheets.GetValue(Of Boolean)(Columns.Value, Rows.HeaterFlag)
            indoor.HeaterVolume = Sheets.GetValue(Of Double)(Columns.Value, Rows.HeaterVolume)

            ' The entity's accessories are replaced, not merged, with the Optionals tag contents.
            Dim accessories As Midarel.Entity.KeyValueCollection = CType(Sheets.Rows(Rows.Optionals).Tag, Midarel.Entity.KeyValueCollection)
            indoor.Accessories.Clear()
            indoor.Accessories.AddRange(accessories)
        End Sub

        ''' <summary>シートに値を設定します。</summary>
        Public Sub SetValue()
            ' 設定に詳細な値を反映する
            Dim indoor = New Entity.IndoorDetails(_editIndoor, Settings, _equipment)

            ' Reads the unit through IndoorDetails, so values such as ModelFullName, the required
            ' capacities and the branch pipe lengths come from that class rather than straight
            ' from the entity.
            Sheets.SetValue(Columns.Value, Rows.No, indoor.No)
            Sheets.SetValue(Columns.Value, Rows.Name, indoor.Name)
            Sheets.SetValue(Columns.Value, Rows.Room, indoor.Room)
            Sheets.SetValue(Columns.Value, Rows.Floor, indoor.Floor)
            Sheets.SetValue(Columns.Value, Rows.CapacityAuto, indoor.CapacityAuto)
            Sheets(Columns.Value, Rows.CapacityName).Enabled = False    ' 値設定前にセルを使用不可に
            Sheets.SetValue(Columns.Value, Rows.CapacityName, indoor.CapacityNo)
            ChangeCapacityCellEnabled(indoor.CapacityAuto)    ' セルを状態にしたがって表示
            ' The full model name is shown only when both the model name and the capacity name are
            ' known; otherwise the cell keeps what it held.
            If Not String.IsNullOrEmpty(indoor.ModelName) AndAlso Not String.IsNullOrEmpty(indoor.CapacityName) Then
                Sheets.SetValue(Columns.Value, Rows.ModelName, indoor.ModelFullName)
            End If

            ' The header selector is usable only for a follower.
            Sheets(Columns.Value, Rows.HeaderIndoorUnit).Enabled = indoor.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.Follower
            Sheets.SetValue(Columns.Value, Rows.GroupType, indoor.GroupType)
            Sheets.SetValue(Columns.Value, Rows.HeaderIndoorUnit, indoor.ParentID)
            Sheets.SetValue(Columns.Value, Rows.CoolingDry, indoor.CoolingDry)
            Sheets.SetValue(Columns.Value, Rows.CoolingWet, indoor.CoolingWet)
            Sheets.SetValue(Columns.Value, Rows.RoomHumidity, indoor.RoomHumidity)
            Sheets.SetValue(Columns.Value, Rows.HeatingWet, indoor.HeatingWet)

            ' Runs after the temperatures are written and uses the outdoor unit of the edited
            ' entity, so the rows hide for the Direct selection mode.
            ChangeTemperatureRowVisible()

            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.CoolingCapacity, indoor.RequiredCoolingCapacity)
            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.SensibleCapacity, indoor.RequiredSensibleCapacity)
            Sheets.SetValue(ColumnsIndoorCapacity.Demand, Rows.HeatingCapacity, indoor.RequiredHeatingCapacity)

            Sheets.SetValue(Columns.Value, Rows.EquivalentToOutdoorLength, indoor.EquivalentToOutdoorLength)
            ' The branch rows take EquivalentPipeLength and ActualPipeLength from IndoorDetails.
            ' GetValue writes the same rows back to EquivalentToBranchLength and
            ' ActualToBranchLength on the entity.
            Sheets.SetValue(Columns.Value, Rows.EquivalentToBranchLength, indoor.EquivalentPipeLength)
            Sheets.SetValue(Columns.Value, Rows.ActualToOutdoorLength, indoor.ActualToOutdoorLength)
            Sheets.SetValue(Columns.Value, Rows.ActualToBranchLength, indoor.ActualPipeLength)

            Sheets.SetValue(Columns.Value, Rows.HeightDiff, indoor.HeightDiff)
            Sheets.SetValue(Columns.Value, Rows.PipeSize, indoor.PipeSize)
            Sheets.SetValue(Columns.Value, Rows.AirFlowSpeed, indoor.AirFlowSpeed)
            Sheets.SetValue(Columns.Value, Rows.AirFlowVolume, indoor.AirFlowVolume)
            Sheets.SetValue(Columns.Value, Rows.AirFlowVariation, indoor.AirFlowVariation)
            Sheets.SetValue(Columns.Value, Rows.PMVFlag, indoor.IsPmv)
            ChangePmvCellEnabled(indoor.IsPmv)
            ChangePmvLengthLimit(indoor.IsPmv)
            ' All three position cells are zeroed first, so at most one ends up ticked. The height
            ' cell is disabled for the in-list position, which CheckPipeDiff and
            ' GetRequiredFieldRowIndexes also exempt from needing a height. For position 0, the
            ' height cell keeps the state ChangePmvCellEnabled gave it.
            Sheets.SetValue(Columns.Value, Rows.PMVPosUpper, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosInList, 0)
            Sheets.SetValue(Columns.Value, Rows.PMVPosLower, 0)
            Select Case indoor.PmvPosition
                Case 1
                    Sheets.SetValue(Columns.Value, Rows.PMVPosUpper, 1)
                    Sheets(Columns.Value, Rows.PMVHeight).Enabled = True
                Case 2
                    Sheets.SetValue(Columns.Value, Rows.PMVPosInList, 1)
                    Sheets(Columns.Value, Rows.PMVHeight).Enabled = False
                Case 3
                    Sheets.SetValue(Columns.Value, Rows.PMVPosLower, 1)
                    Sheets(Columns.Value, Rows.PMVHeight).Enabled = True
            End Select
            Sheets.SetValue(Columns.Value, Rows.PMVHeight, indoor.PmvHeight)
            Sheets.SetValue(Columns.Value, Rows.PMVLength, indoor.PmvLength)
            ChangeAirFlowCellEnabled(indoor.IsDuct)
            ' If the parent is found in the zone, both remote control combos are built from the
            ' parent and show its selections locked. Otherwise the unit's own selections are
            ' shown, and the second combo opens only once a first remote control is chosen.
            Dim headerIndoor = Settings.ZoneSetting?.GetIndoorSetting(indoor.ParentID)
            If headerIndoor IsNot Nothing Then
                SetRemoteControlCombo(headerIndoor)
                Sheets.SetValue(Columns.Value, Rows.RemoteControl1, headerIndoor.RemoteControl1No)
                Sheets.SetValue(Columns.Value, Rows.RemoteControl2, headerIndoor.RemoteControl2No)
                Sheets(Columns.Value, Rows.RemoteControl1).Enabled = False
                Sheets(Columns.Value, Rows.RemoteControl2).Enabled = False
            Else
                SetRemoteControlCombo(indoor.ModelType, indoor.CapacityNo)
                Sheets.SetValue(Columns.Value, Rows.RemoteControl1, indoor.RemoteControl1No)
                Sheets.SetValue(Columns.Value, Rows.RemoteControl2, indoor.RemoteControl2No)
                Sheets(Columns.Value, Rows.RemoteControl1).Enabled = True
                Sheets(Columns.Value, Rows.RemoteControl2).Enabled = indoor.RemoteControl1No <> 0
            End If
            SetHumidifierCombo(indoor.ModelType, indoor.CapacityNo)
            Sheets.SetValue(Columns.Value, Rows.HumidifierFlag, indoor.IsHumidifier)
            Sheets.SetValue(Columns.Value, Rows.HumidifierType, indoor.HumidifierNo)
            ' The humidifier type is editable only when a non-zero humidifier number is stored.
            Sheets(Columns.Value, Rows.HumidifierType).Enabled = indoor.HumidifierNo <> 0
            Sheets.SetValue(Columns.Value, Rows.FanSpeed, indoor.FanSpeed)
            Sheets.SetValue(Columns.Value, Rows.HeaterFlag, indoor.HasHeater)
            Sheets.SetValue(Columns.Value, Rows.HeaterVolume, indoor.HeaterVolume)
            ChangeHeaterCellEnabled(indoor.HasHeater)
            ' A clone goes into the tag, so accessory edits stay in the sheet until GetValue
            ' copies them back.
            Sheets.Rows(Rows.Optionals).Tag = _editIndoor.Accessories.Clone()

            ' Set through the field, not the property, so ChangeInputLimit does not run and the
            ' temperatures just loaded are not saturated.
            _currentModelType = CType(indoor.ModelType, ModelTypes)
        End Sub

        ''' <summary>指定された形名に該当する能力候補を取得します。</summary>
        ''' <param name="modelType">形名 No</param>
        ''' <returns>可能な能力のコレクション</returns>
        Public Function GetSelectableCapacity(modelType As Integer) As IEnumerable(Of Midarel.Entity.IndoorCapacity)
            ' With an outdoor unit, its unit type and phase constrain the candidates. Without one,
            ' all usable unit types are offered and phase stays at the default PhaseSystem value.
            ' Unit types are sorted before the lookup, and the result is sorted by development
            ' number.
            Dim unitTypes As New List(Of Integer)
            Dim phase As PhaseSystem = Nothing

            '室外機が決まっている場合はその室外機の条件で能力候補を求める
            Dim outdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_editIndoor.OutdoorUnitNo)

            If outdoorSetting IsNot Nothing Then
                unitTypes.Add(outdoorSetting.UnitType)
                Dim tempOutdoorDetail = New Entity.OutdoorDetails(outdoorSetting, Settings, _equipment)
                phase = tempOutdoorDetail.PhaseSystem

            Else
                'フリーのセレクター
                For Each uk In UnitManager.Instance().GetUsableUnitCollection(_equipment)
                    unitTypes.Add(uk.No)
                Next
            End If
            unitTypes.Sort()
            Dim capacities = _equipment.GetSelectableCapacity(unitTypes, {modelType}, phase)
            capacities.SortByDevelopmentNo()
            Return capacities
        End Function

        ''' <summary>能力コンボボックスを生成します。</summary>
        ''' <param name="modelNo">室内機形名No</param>
        Public Sub SetCapacityCombo(modelNo As Integer)
            Dim capacityList = GetSelectableCapacity(modelNo).ToArray()

            Dim items As New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)
            For Each c In capacityList
                Dim item = New GrapeCity.Win.ElTabelle.Editors.ComboItem()
                ' Each entry reads as the name followed by "(Code" horse power and power mark,
                ' cooling and heating capacity with the capacity mark, all to two decimals. For
                ' example, 2.5, 5.6 and 6.3 show as 2.50, 5.60 and 6.30. The item value is the
                ' capacity number, matching ValueAsIndex False.
                item.Content = String.Format("{0}(Code {1:f2}{4}, {2:f2}{5} / {3:f2}{5})", c.Name, c.HorsePower, c.CoolingCapacity, c.HeatingCapacity, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.PowerUnit), PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.CapacityUnit))
                item.Value = c.No
                items.Add(item)
            Next
            Dim editor As New GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor()
            editor.Editable = False
            editor.SortOrder = SortOrder.None
            editor.ValueAsIndex = False
            ' The drop-down shows at least as many rows as there are distinct capacity ranks:
            ' ranks 1, 1, 2, 3 give 3, and a larger editor default is kept.
            editor.MaxDropDownItems = Math.Max(editor.MaxDropDownItems, capacityList.Select(Function(c) c.CapacityRank).Distinct().Count())
            editor.Items.AddRange(items.ToArray())
            Sheets(Columns.Value, Rows.CapacityName).Editor = editor
            ' The capacity cell is reset to -1, the value Clear uses, so a selection made for
            ' another model does not carry over.
            Sheets.SetValue(Columns.Value, Rows.CapacityName, -1)
        End Sub

        ''' <summary>
        ''' Reads the sheet into a clone of the edited unit, so the currently chosen remote controls
        ''' become the initial and the other selection. With no edited unit, both are passed as 0.
        ''' </summary>
        Public Sub SetRemoteControlCombo(modelNo As Integer, capacityNo As Integer)
            Dim tempIndoorSetting = CType(If(_editIndoor Is Nothing, Nothing, _editIndoor.Clone()), Midarel.Entity.IndoorSetting)
            If tempIndoorSetting IsNot Nothing Then
                GetValue(tempIndoorSetting, False)
            End If
            SetRemoteControlCombo(modelNo, capacityNo, tempIndoorSetting)
        End Sub

        ''' <summary>
        ''' Builds the combos from an entity's own model, capacity and remote controls; SetValue
        ''' uses this for a header unit.
        ''' </summary>
        Public Sub SetRemoteControlCombo(indoorSetting As Midarel.Entity.IndoorSetting)
            SetRemoteControlCombo(CInt(indoorSetting.ModelType), indoorSetting.CapacityNo, indoorSetting)
        End Sub

        Private Sub SetRemoteControlCombo(modelNo As Integer, capacityNo As Integer, indoorSetting As Midarel.Entity.IndoorSetting)
            If indoorSetting Is Nothing Then
                SetRemoteControlCombo(modelNo, capacityNo, 1, 0, 0)
                SetRemoteControlCombo(modelNo, capacityNo, 2, 0, 0)
            Else
                ' Each row gets its own number as the initial one and the other row's number as
                ' selectedOtherNo, so row 1 is built with (RC1, RC2) and row 2 with (RC2, RC1).
                SetRemoteControlCombo(modelNo, capacityNo, 1, indoorSetting.RemoteControl1No, indoorSetting.RemoteControl2No)
                SetRemoteControlCombo(modelNo, capacityNo, 2, indoorSetting.RemoteControl2No, indoorSetting.RemoteControl1No)
            End If
        End Sub

        ''' <summary>リモコンコンボボックスの生成します。</summary>
        ''' <param name="modelNo">モデルNo</param>
        ''' <param name="capacityNo">能力No</param>
        ''' <param name="remoconSettingNo">リモコン設定No</param>
        ''' <param name="initialRemoconNo">初期選択されているリモコンNo</param>
        ''' <param name="selectedOtherNo">他方のリモコンNo</param>
        Public Sub SetRemoteControlCombo(modelNo As Integer, capacityNo As Integer, remoconSettingNo As Integer, initialRemoconNo As Integer, selectedOtherNo As Integer)

            ' Only 1 and 2 are accepted: 1 targets RemoteControl1 and 2 targets RemoteControl2.
            If remoconSettingNo <> 1 AndAlso remoconSettingNo <> 2 Then Throw New ArgumentException("リモコン設定 No には 1 または 2 を設定してください。", "remoconSettingNo")
            Dim model As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(modelNo)

            Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(modelNo, capacityNo)
            Dim rowOfEditor = If(remoconSettingNo = 1, Rows.RemoteControl1, Rows.RemoteControl2)

            Dim editor = FetchRemoteControlEditor(rowOfEditor, model, capacity, initialRemoconNo, selectedOtherNo)
            Sheets(Columns.Value, rowOfEditor).Editor = editor

            ' The initial remote control is kept only if it is among the offered items; otherwise
            ' the cell falls back to 0.
            If editor.Items.OfType(Of Editors.ComboItem).Any(Function(item) item.Value.Equals(initialRemoconNo)) Then
                Sheets.SetValue(Columns.Value, rowOfEditor, initialRemoconNo)
            Else
                Sheets.SetValue(Columns.Value, rowOfEditor, 0)
            End If
        End Sub

        ''' <summary>
        ''' Reuses the cell's current SuperiorComboEditor, so it must already hold at least one
        ''' item. Item 0 is kept first, and the rest are replaced by the model's remote controls
        ''' that IsSelectableAsIndividual accepts for this capacity, both current selections and the
        ''' remote controller option.
        ''' </summary>
        Private Function FetchRemoteControlEditor(rowOfEditor As Integer, model As Midarel.Entity.IndoorModel, capacity As Midarel.Entity.IndoorCapacity, initialRemoconNo As Integer, selectedOtherNo As Integer) As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor
            '  コンボボックスの項目を生成
            Dim comboEditor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = CType(Sheets(Columns.Value, rowOfEditor).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)

            Dim items As New List(Of Editors.ComboItem) From {
                comboEditor.Items(0)
            }
            comboEditor.Items.Clear()

            ' Without both a model and a capacity, only item 0 remains. Candidates keep the order
            ' from GetRemoteSortByPriority because SortOrder is set to None below.
            If model IsNot Nothing AndAlso capacity IsNot Nothing Then
                Dim remocons = model.GetRemoteSortByPriority().
                    Where(Function(remocon) remocon.IsSelectableAsIndividual(capacity, initialRemoconNo, selectedOtherNo, Settings.OptionSetting.Condition.Indoor.RemoteController))
                items.AddRange(remocons.Select(Function(remocon)
                                                   Dim item As New Editors.ComboItem
                                                   item.Content = remocon.Name
                                                   item.Value = remocon.No
                                                   Return item
                                               End Function))
            End If

            comboEditor.Items.AddRange(items.ToArray())

            comboEditor.Editable = False
            comboEditor.SortOrder = SortOrder.None
            comboEditor.ValueAsIndex = False

            Return comboEditor
        End Function

        ''' <summary>親機に設定している室内機コンボボックスを生成します。</summary>
        Public Sub SetHeaderIndoorCombo()
            ' 変更前の項目を削除
            Dim editor = CType(Sheets(Columns.Value, Rows.HeaderIndoorUnit).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            ' Removes every item after the first. Each pass deletes at index i − count, which is 1
            ' every time: with 4 items, RemoveAt(1) runs three times and item 0 is left.
            If editor.Items.Count > 1 Then
                Dim count As Integer = 0
                For i = 1 To editor.Items.Count - 1
                    editor.Items.RemoveAt(i - count)
                    count += 1
                Next
            End If

            ' 要素の追加
            Dim headers As New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)

            For Each aIndoor As Midarel.Entity.IndoorSetting In Settings.ZoneSetting.Children
                If aIndoor.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.Header AndAlso aIndoor.ModelID <> _editIndoor.ModelID Then
                    ' Only header units other than the edited one are offered, and only while 1 +
                    ' follower count is under 8, that is, with at most 6 followers. A header with
                    ' 7 followers is left out unless it is the current parent of the edited
                    ' follower, so an existing assignment stays selectable.
                    Dim indoor = New Entity.IndoorDetails(aIndoor, Settings, _equipment)

                    '子機の空きがある親機か、現在の親機のみを候補にする
                    If Not ((1 + (New List(Of Midarel.Entity.IndoorSetting)(indoor.Followors)).Count < 8) OrElse
                            (_editIndoor.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.Follower AndAlso aIndoor.ModelID = _editIndoor.ParentID)) Then
                        Continue For
                    End If

                    Dim item = New GrapeCity.Win.ElTabelle.Editors.ComboItem

                    item.Content = aIndoor.UnitName
                    item.Value = aIndoor.ModelID
                    headers.Add(item)
                End If
            Next

            ' コンボに所属項目を設定
            editor.Items.AddRange(headers.ToArray())

            editor.Editable = False
            editor.SortOrder = SortOrder.None
            editor.ValueAsIndex = False

            Sheets(Columns.Value, Rows.HeaderIndoorUnit).Editor = editor
            ' The cell shows the edited unit's stored ParentID, not the value previously in the
            ' sheet.
            Sheets.SetValue(Columns.Value, Rows.HeaderIndoorUnit, _editIndoor.ParentID)
        End Sub

        ''' <summary>加湿器用コンボボックスを生成します。</summary>
        ''' <param name="modelNo">室内機形名No</param>
        ''' <param name="capacityNo">能力No</param>
        Public Sub SetHumidifierCombo(modelNo As Integer, capacityNo As Integer)
            ' Clears every item after the first, as SetHeaderIndoorCombo does, then adds the
            ' model's humidifiers whose CapacityRank list contains the selected capacity's rank.
            ' The selection is reset to 0 at the end, so SetValue writes the stored humidifier
            ' number after calling this.
            Dim model As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(modelNo)

            Dim rowOfEditor = Rows.HumidifierType
            Dim editor = CType(Sheets(Columns.Value, rowOfEditor).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            If editor.Items.Count > 1 Then
                Dim count As Integer = 0
                For i = 1 To editor.Items.Count - 1
                    editor.Items.RemoveAt(i - count)
                    count += 1
                Next
            End If

            Dim items As New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)

            If model IsNot Nothing Then
                Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(modelNo, capacityNo)
                If capacity IsNot Nothing Then
                    For Each hide As Midarel.Entity.HumidifierEntity In model.Humidifiers
                        If hide.CapacityRank.Contains(capacity.CapacityRank) Then
                            Dim item = New GrapeCity.Win.ElTabelle.Editors.ComboItem
                            item.Content = hide.Name
                            item.Value = hide.No
                            items.Add(item)
                        End If

                    Next
                End If
            End If

            ' コンボに所属項目を設定
            editor.Items.AddRange(items.ToArray())

            editor.Editable = False
            editor.SortOrder = SortOrder.None
            editor.ValueAsIndex = False

            Sheets(Columns.Value, rowOfEditor).Editor = editor

            Sheets.SetValue(Columns.Value, rowOfEditor, 0)
        End Sub

        ''' <summary>
        ''' Works on the sheet passed in, not necessarily Me.Sheets. The first column header shows
        ''' the number as text, and 0 or a negative number blanks it.
        ''' </summary>
        Public Sub SetNoColumn(sheets As St.UI.Forms.Control.SettingSheet, row As Integer)
            If row > 0 Then
                sheets.ColumnHeaders(0).Caption = row.ToString()
            Else
                sheets.ColumnHeaders(0).Caption = String.Empty
            End If
        End Sub

        ''' <summary>
        ''' Immediate check of the active cell when it is in the Value column; other cells are
        ''' ignored. The cooling rows get the range check when the cooling option is on and a
        ''' coefficient check when capacity is auto; the heating wet bulb gets only the range check.
        ''' </summary>
        Public Sub Validate()
            If Sheets.ActivePosition.Column = Columns.Value Then
                Select Case Sheets.ActivePosition.Row
                    Case Rows.CoolingDry
                        If Settings.OptionSetting.Specify.IndoorCoolingCheck Then
                            ' 冷房乾球温度
                            Dim manager = New TemperatureDefaultsManager
                            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
                            ValidateTemperature(Rows.CoolingDry,
                                                defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Minimum, defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Maximum, 505)
                        End If

                        ' 能力自動選択の場合に係数値検査
                        If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto) Then
                            ValidateCoefficient(Rows.CoolingDry, 505)
                        End If

                    Case Rows.CoolingWet
                        If Settings.OptionSetting.Specify.IndoorCoolingCheck Then
                            ' 冷房湿球温度
                            Dim manager = New TemperatureDefaultsManager
                            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
                            ValidateTemperature(Rows.CoolingWet, defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Minimum, defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Maximum, 505)
                        End If

                        ' 能力自動選択の場合に係数値検査
                        If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto) Then
                            ValidateCoefficient(Rows.CoolingWet, 505)
                        End If

                    Case Rows.HeatingWet
                        If Settings.OptionSetting.Specify.IndoorHeatingCheck Then
                            ' 暖房湿球温度
                            Dim manager = New TemperatureDefaultsManager
                            Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
                            ValidateTemperature(Rows.HeatingWet, defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Minimum, defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Maximum, 506)
                        End If
                End Select

            End If
        End Sub

        ''' <summary>
        ''' Bounds are inclusive, so a value equal to the minimum or the maximum passes.
        ''' </summary>
        Private Sub ValidateTemperature(targetRow As Integer, minimum As Double, maximum As Double, messageNo As Integer)
            If Sheets.GetValue(Of Double)(Columns.Value, targetRow) > maximum OrElse
               Sheets.GetValue(Of Double)(Columns.Value, targetRow) < minimum Then
                Throw New InadequateInputException(messageNo, Sheets, Columns.Value, targetRow)
            End If
        End Sub

        ''' <summary>
        ''' Skips when no capacity is found for the selected number. Both the dry and the wet cell
        ''' feed the coefficient lookup, so editing either one can fail, and a coefficient of
        ''' exactly 0 raises the error on the edited row.
        ''' </summary>
        Private Sub ValidateCoefficient(targetRow As Integer, messageNo As Integer)
            Dim manager = New TemperatureCoefficientManager()
            Dim capacity = _equipment.GetIndoorCapacity(_currentModelType, Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName))
            If capacity Is Nothing Then
                Return
            End If
            Dim coefficient = manager.GetCoolingCoefficient(_currentModelType, capacity.CapacityRank, Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry), Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet), TemperatureSourceCondition.Create(Settings))
            If coefficient = 0 Then
                Throw New InadequateInputException(messageNo, Sheets, Columns.Value, targetRow)
            End If
        End Sub

        ''' <summary>
        ''' Commits the sheet into the live unit. A unit numbered below 1 gets a new number, and the
        ''' unit is added to the zone if it is not already there. The model type is then set, and
        ''' the cells are copied with disConnect True, so followers are released when a header stops
        ''' being one.
        ''' </summary>
        Public Sub Regist()
            If _editIndoor.No < 1 Then
                _editIndoor.No = Settings.ZoneSetting.GetNewUnitNo()
            End If

            If Not Settings.ZoneSetting.Children.Contains(_editIndoor) Then
                Settings.ZoneSetting.Children.Add(_editIndoor)
            End If
            _editIndoor.ModelType = _currentModelType
            GetValue(_editIndoor, True)

        End Sub

        ''' <summary>シート書式を変更する</summary>
        Public Sub ChangeSheetStyle()
            ' EndUpdate sits in Finally, so the sheet leaves update mode even if a formatting step
            ' throws.
            Try
                Sheets.BeginUpdate()
                ChangeCellDigits()
                ChangeUnits()
                ChangeRequiredField()
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>単位により桁数を変更する</summary>
        Private Sub ChangeCellDigits()
            ' Rows EquivalentToOutdoorLength through HeightDiff (16 to 21), plus the air flow and
            ' PMV sizes, get the decimal format; the loop depends on the order of the Rows
            ' constants.
            Dim digitTargets = New List(Of Integer)
            For row = Rows.EquivalentToOutdoorLength To Rows.HeightDiff
                digitTargets.Add(row)
            Next
            digitTargets.Add(Rows.AirFlowSpeed)
            digitTargets.Add(Rows.AirFlowVolume)
            digitTargets.Add(Rows.PMVHeight)
            digitTargets.Add(Rows.PMVLength)

            ' 数値の書式を作成（例: "########0.00"）
            Dim formatText As String = "########0"
            ' DecimalDigit 2 gives "########0.00", 1 gives "########0.0", and 0 leaves
            ' "########0". Only the pattern changes; the prefixes, suffixes and zero and null
            ' texts are copied from the existing formats.
            If Settings.OptionSetting.View.DecimalDigit <> 0 Then
                formatText = formatText + "." + "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0"c)
            End If

            For Each row In digitTargets
                Dim editor = CType(Sheets(Columns.Value, row).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
                editor.DisplayFormat = New Editors.NumberFormat(formatText, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
                editor.Format = New Editors.NumberFormat(formatText, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
                Sheets(Columns.Value, row).Editor = editor
            Next
        End Sub

        ''' <summary>単位表記を更新</summary>
        Private Sub ChangeUnits()
            ' 単位と該当セルの関連を作成
            Dim viewOption = Settings.OptionSetting.View
            ' A multimap groups unit cells by the unit chosen in the view options, and each cell
            ' then gets the PhysicalUnitStrings mark for its kind.
            Dim cells = New VALRIVIA.Framework.Collections.GenericMultiMap(Of [Enum], Position)

            ' 温度:
            cells.Add(viewOption.TemperatureUnit, New Position(Columns.Unit, Rows.CoolingDry))
            cells.Add(viewOption.TemperatureUnit, New Position(Columns.Unit, Rows.CoolingWet))
            cells.Add(viewOption.TemperatureUnit, New Position(Columns.Unit, Rows.HeatingWet))
            ' 能力:
            cells.Add(viewOption.CapacityUnit, New Position(Columns.Unit, Rows.CoolingCapacity))
            cells.Add(viewOption.CapacityUnit, New Position(Columns.Unit, Rows.SensibleCapacity))
            cells.Add(viewOption.CapacityUnit, New Position(Columns.Unit, Rows.HeatingCapacity))
            ' 長さ:
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.EquivalentToOutdoorLength))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.ActualToOutdoorLength))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.EquivalentToBranchLength))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.ActualToBranchLength))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.ActualToFSUnitLength))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.HeightDiff))
            cells.Add(viewOption.LengthUnit, New Position(Columns.Unit, Rows.PMVHeight))

            For Each unitKind In cells.Keys
                For Each cellPosition As Position In cells(unitKind)
                    Sheets.SetText(cellPosition.Column, cellPosition.Row, PhysicalUnitStrings.GetMark(unitKind))
                Next
            Next
        End Sub

        ''' <summary>必須項目を示す装飾を行う</summary>
        Public Sub ChangeRequiredField()
            ' Every row header is rewritten: rows from GetRequiredFieldRowIndexes get the required
            ' suffix, and all others have it removed. The list depends on the GroupType and PMV
            ' cells, so the marks follow those cells only when this runs again.
            Sheets.ManualInput()

            Dim requiredRowIndexes = GetRequiredFieldRowIndexes()

            Dim helper = New SheetHeaderHelper()
            For rowIndex As Integer = 0 To Sheets.MaxRows - 1
                Dim header = Sheets.RowHeaders(0, rowIndex)
                If requiredRowIndexes.Contains(rowIndex) Then
                    header.Caption = helper.AddRequiredFieldsSuffix(header.Caption)
                Else
                    header.Caption = helper.RemoveRequiredFieldsSuffix(header.Caption)
                End If
            Next

            ' The heating capacity row is hidden under cooling-only priority, the same condition
            ' that makes Check skip CheckHeating.
            Sheets.Rows(Rows.HeatingCapacity).Hidden = Settings.OptionSetting.Specify.PriorityCoolingOnly
        End Sub

        ''' <summary>設定により必須項目として入力が望まれる行インデックスの一覧を取得する</summary>
        Private Function GetRequiredFieldRowIndexes() As IList(Of Integer)
            ' Mirrors the conditions in Check. The capacity is listed in every case, the name or
            ' the header depends on GroupType 1 or 2, the pipe and PMV rows depend on the pipe
            ' option, and the temperature and capacity rows depend on the cooling and heating
            ' options.
            Dim indexes = New List(Of Integer)

            indexes.Add(Rows.CapacityName)

            Select Case Sheets.GetValue(Of Integer)(Columns.Value, Rows.GroupType)
                Case 1
                    indexes.Add(Rows.Name)
                Case 2
                    indexes.Add(Rows.HeaderIndoorUnit)
            End Select

            If Settings.OptionSetting.Specify.IndoorPipeDiffCheck Then
                For row = Rows.EquivalentToOutdoorLength To Rows.ActualToBranchLength
                    indexes.Add(row)
                Next
                If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVFlag) Then
                    indexes.Add(Rows.PMVLength)
                    ' A PMV height is listed only when the in-list position is not ticked,
                    ' matching CheckPipeDiff.
                    If Not Sheets.GetValue(Of Boolean)(Columns.Value, Rows.PMVPosInList) Then
                        indexes.Add(Rows.PMVHeight)
                    End If
                End If
            End If

            If Settings.OptionSetting.Specify.IndoorCoolingCheck Then
                indexes.Add(Rows.CoolingDry)
                indexes.Add(Rows.CoolingWet)
                indexes.Add(Rows.CoolingCapacity)
                indexes.Add(Rows.SensibleCapacity)
            End If
            If Settings.OptionSetting.Specify.IndoorHeatingCheck Then
                indexes.Add(Rows.HeatingWet)
                indexes.Add(Rows.HeatingCapacity)
            End If

            Return indexes
        End Function

        ''' <summary>能力選択中の場合に適した能力を再選択する</summary>
        Public Sub ChangeToSuitableCapacity()
            ' Acts only when a model name is shown and auto selection is on; otherwise the chosen
            ' capacity is left alone.
            If Not String.IsNullOrEmpty(Sheets.GetText(Columns.Value, Rows.ModelName).Trim()) Then
                If Sheets.GetValue(Of Boolean)(Columns.Value, Rows.CapacityAuto) Then
                    Dim currentIndoorSetting As Midarel.Entity.IndoorSetting = CType(_editIndoor.Clone(), Midarel.Entity.IndoorSetting)
                    currentIndoorSetting.ModelType = _currentModelType

                    GetValue(currentIndoorSetting, False)

                    Dim indoor = New Entity.IndoorDetails(currentIndoorSetting, Settings, _equipment)

                    Dim capacity = indoor.GetRequestCapacity()
                    ' 0 is written when IndoorDetails finds no capacity for the current inputs.
                    Dim capacityNo = If(capacity Is Nothing, 0, capacity.No)
                    Sheets.SetValue(Columns.Value, Rows.CapacityName, capacityNo)
                End If
            End If
        End Sub

        ''' <summary>入力限界を再設定する</summary>
        Public Sub ChangeInputLimit()
            ' For each of the three temperatures, the editor bounds are replaced with the range
            ' for the current model type and settings. A value now outside that range is passed to
            ' Saturate with the new bounds: for example, 33 against a new range of 15 to 32 fails
            ' Within and is saturated against 15 and 32. Room humidity is not changed here.
            Try
                Sheets.BeginUpdate()
                Dim manager = New TemperatureDefaultsManager
                Dim defaultvalue = manager.GetDefault(TemperatureSourceCondition.Create(Settings))

                ' 冷房乾球温度
                Dim coolingdry As Double = Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry)
                Dim indoorCoolingDryEditor = CType(Sheets(Columns.Value, Rows.CoolingDry).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
                indoorCoolingDryEditor.MaxValue = defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Maximum
                indoorCoolingDryEditor.MinValue = defaultvalue.GetIndoorCoolingDryRange(_currentModelType).Minimum
                Sheets(Columns.Value, Rows.CoolingDry).Editor = indoorCoolingDryEditor
                ' Each value was read before its editor bounds changed, so it is the old entry
                ' that is tested against the new range.
                If Range.Within(coolingdry, CDbl(indoorCoolingDryEditor.MinValue), CDbl(indoorCoolingDryEditor.MaxValue)) = False Then
                    Sheets.SetValue(Columns.Value, Rows.CoolingDry, coolingdry.Saturate(CDbl(indoorCoolingDryEditor.MinValue), CDbl(indoorCoolingDryEditor.MaxValue)))
                End If

                ' 冷房湿球温度
                Dim coolingwet As Double = Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet)
                Dim indoorCoolingWetEditor = CType(Sheets(Columns.Value, Rows.CoolingWet).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
                indoorCoolingWetEditor.MaxValue = defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Maximum
                indoorCoolingWetEditor.MinValue = defaultvalue.GetIndoorCoolingWetRange(_currentModelType).Minimum
                Sheets(Columns.Value, Rows.CoolingWet).Editor = indoorCoolingWetEditor
                If Range.Within(coolingwet, CDbl(indoorCoolingWetEditor.MinValue), CDbl(indoorCoolingWetEditor.MaxValue)) = False Then
                    Sheets.SetValue(Columns.Value, Rows.CoolingWet, coolingwet.Saturate(CDbl(indoorCoolingWetEditor.MinValue), CDbl(indoorCoolingWetEditor.MaxValue)))
                End If

                ' 暖房湿球温度
                Dim heatingwet As Double = Sheets.GetValue(Of Double)(Columns.Value, Rows.HeatingWet)
                Dim indoorHeatingWetEditor = CType(Sheets(Columns.Value, Rows.HeatingWet).Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
                indoorHeatingWetEditor.MaxValue = defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Maximum
                indoorHeatingWetEditor.MinValue = defaultvalue.GetIndoorHeatingWetRange(_currentModelType).Minimum
                Sheets(Columns.Value, Rows.HeatingWet).Editor = indoorHeatingWetEditor
                If Range.Within(heatingwet, CDbl(indoorHeatingWetEditor.MinValue), CDbl(indoorHeatingWetEditor.MaxValue)) = False Then
                    Sheets.SetValue(Columns.Value, Rows.HeatingWet, heatingwet.Saturate(CDbl(indoorHeatingWetEditor.MinValue), CDbl(indoorHeatingWetEditor.MaxValue)))
                End If
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>温度置換のため入力値を一時変換する</summary>
        ''' <param name="converter">変換子</param>
        ''' <remarks>
        ''' シートを変更するため事後に必要なシート再描画，単位記号更新などを行ってください．
        ''' </remarks>
        Public Sub ConvertInputValue(converter As UnitConverter)
            ' The three temperatures are captured before ChangeInputLimit, which would otherwise
            ' saturate the old values against ranges built from the current settings. The saved
            ' values are then converted and written back.
            Dim data = New Dictionary(Of Integer, Double)
            For Each row In {Rows.CoolingDry, Rows.CoolingWet, Rows.HeatingWet}
                data.Add(row, Me.Sheets.GetValue(Of Double)(Columns.Value, row))
            Next

            ChangeInputLimit()

            For Each row In data.Keys
                Me.Sheets.SetValue(Columns.Value, row, converter.ConvertTemperature(data(row)))
            Next row
        End Sub

        ' 自動入力中かどうか
        Private _autoInputing As Boolean = False

        ''' <summary>湿度を求める</summary>
        Public Sub ChangeHumidity()
            Dim coolingdry = Me.Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry)
            Dim coolingwet = Me.Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingWet)
            ' Both temperatures must be non-zero. _autoInputing is raised while the humidity is
            ' written, so if that write leads back into ChangeCoolingWet or this method, the call
            ' returns without writing, and the two derived values do not keep recalculating each
            ' other.
            If coolingdry <> 0 AndAlso coolingwet <> 0 AndAlso Not _autoInputing Then
                _autoInputing = True
                Dim unit As TemperatureUnits = Me.Settings.OptionSetting.View.TemperatureUnit

                Dim defaul = (New DefaultManager).GetDefault

                ' The computed humidity goes through Saturate with the RoomHumidity bounds from
                ' DefaultManager, the same bounds the constructor gives the humidity editor.
                Dim roomHumidity As Double = Midarel.Common.Util.NumberUtils.Saturate(HumidityCalculater.GetHumidity(coolingdry, coolingwet, unit), defaul.RoomHumidity.Minimum, defaul.RoomHumidity.Maximum)
                Me.Sheets.SetValue(Columns.Value, Rows.RoomHumidity, roomHumidity)
                _autoInputing = False
            End If
        End Sub

        ''' <summary>相対湿度から湿球温度を求める</summary>
        Public Sub ChangeCoolingWet()
            Dim coolingdry = Me.Sheets.GetValue(Of Double)(Columns.Value, Rows.CoolingDry)
            Dim roomHumidity = Me.Sheets.GetValue(Of Double)(Columns.Value, Rows.RoomHumidity)
            If coolingdry <> 0 AndAlso roomHumidity <> 0 AndAlso Not _autoInputing Then
                _autoInputing = True
                Dim unit As TemperatureUnits = Me.Settings.OptionSetting.View.TemperatureUnit

                ' The temperature defaults here are built from explicit frequency, customer,
                ' vendor, view unit and professional mode. The derived wet bulb is saturated to
                ' the cooling wet range of the current model type.
                Dim defaul = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(CDbl(Me.Settings.Frequency), Me.Settings.Customer, Me.Settings.Vendor, unit, Me.Settings.IsProfessionalMode()))

                Dim coolingWet As Double = Midarel.Common.Util.NumberUtils.Saturate(HumidityCalculater.GetWetBulb(coolingdry, roomHumidity, unit), defaul.GetIndoorCoolingWetRange(_currentModelType).Minimum, defaul.GetIndoorCoolingWetRange(_currentModelType).Maximum)
                Me.Sheets.SetValue(Columns.Value, Rows.CoolingWet, coolingWet)
                _autoInputing = False
            End If
        End Sub

        ''' <summary>
        ''' Trimming runs first, so a ceiling panel that is no longer selectable is dropped before
        ''' SetDefaultCeilingPanel looks for one and inserts the default.
        ''' </summary>
        Public Sub AdjustAccessories()
            TrimUnselectableAccessories()
            SetDefaultCeilingPanel()
        End Sub

        ''' <summary>選択不能なオプションを以降候補から除外する</summary>
        Private Sub TrimUnselectableAccessories()
            ' Selectable options come from the selected capacity's name, or from the whole model
            ' type when no capacity is found. The selected set is cut down to those, and an option
            ' is kept only if its required models are also among the remaining ones. The Optionals
            ' tag collection is changed in place.
            Dim selectedAccessories = CType(Sheets.Rows(Rows.Optionals).Tag, Midarel.Entity.KeyValueCollection)
            Dim manager = New OptionalAccessoryManager()
            Dim selectableAccessories As IEnumerable(Of Entity.OptionalAccessoryEntity)

            Dim capacity As Midarel.Entity.IndoorCapacity = _equipment.GetIndoorCapacity(_currentModelType, Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName))

            If capacity Is Nothing Then
                selectableAccessories = manager.GetModelAccessories(_currentModelType)
            Else
                selectableAccessories = manager.GetAccessories(_currentModelType, capacity.Name)
            End If

            ' Built in the same shape as the tag entries, with the accessory type name as key and
            ' the accessory name as value, before intersecting with the selection.
            Dim currentArray As Midarel.Entity.KeyValueEntity() = selectableAccessories.Select(Function(a) New Midarel.Entity.KeyValueEntity(a.AccessoryType.ToString(), a.AccessoryName)).ToArray()
            Dim selectableArray = currentArray.Intersect(selectedAccessories).ToArray()

            Dim reDefineAccessories = New Midarel.Entity.KeyValueCollection()

            For Each selectedAccessoryName In selectableArray.Select(Function(kv) kv.Value)
                Dim accessory = manager.GetAccessory(_currentModelType, selectedAccessoryName)
                Dim selectableEntity = New Midarel.Entity.KeyValueEntity(accessory.AccessoryType.ToString(), accessory.AccessoryName)

                '関連する選択対象モデルがあるかをチェック
                If accessory.HasRequiredModelsIn(selectableArray.Select(Function(kv) kv.Value)) Then
                    reDefineAccessories.Add(selectableEntity)
                End If
            Next

            ' Clear and AddRange keep the same collection object in the tag instead of assigning a
            ' new one.
            selectedAccessories.Clear()
            selectedAccessories.AddRange(reDefineAccessories)
        End Sub

        ''' <summary>必要な場合はオプションお化粧版の初期値を設定する</summary>
        Private Sub SetDefaultCeilingPanel()
            Dim manager = New DefaultManager
            Dim setting = manager.GetDefault()
            ' Applies only to model types marked for ceiling panel auto selection, and only when
            ' no ceiling panel entry exists; an existing entry, even one holding another panel, is
            ' left as it is.
            If setting.IsCeilingPanelAutoSelectType(_currentModelType) Then
                Dim selectedAccessories = CType(Sheets.Rows(Rows.Optionals).Tag, Midarel.Entity.KeyValueCollection)
                Dim accessory As Midarel.Entity.KeyValueEntity = selectedAccessories.GetKeyValueEntity(OptionalAccessory.CeilingPanel.ToString())
                If accessory Is Nothing Then
                    accessory = New Midarel.Entity.KeyValueEntity() With {
                        .Key = OptionalAccessory.CeilingPanel.ToString()
                    }
                    selectedAccessories.Add(accessory)
                    Dim capacityNo = Sheets.GetValue(Of Integer)(Columns.Value, Rows.CapacityName)
                    Dim equipmentHelper = New EquipmentHelper(_equipment)
                    Dim panel = equipmentHelper.GetDefaultPanel(_currentModelType, capacityNo)
                    ' If no default panel is found for the model and capacity, the new entry still
                    ' stays in the collection with only its key set.
                    If panel IsNot Nothing Then
                        accessory.Value = panel.AccessoryName
                    End If
                End If
            End If
        End Sub

        ''' <summary>列定数 (値の列は0-1を結合、単位は2)</summary>
        Public Class Columns
            ''' <summary>値</summary>
            Public Const Value As Integer = 0
            ''' <summary>単位</summary>
            Public Const Unit As Integer = 2
        End Class

        ''' <summary>能力行の列定数</summary>
        Public Class ColumnsIndoorCapacity
            ''' <summary>能力の上限表示</summary>
            Public Const Limit As Integer = 0
            ''' <summary>要求能力</summary>
            Public Const Demand As Integer = 1
        End Class

        ''' <summary>行列定数</summary>
        Public Class Rows
            ''' <summary>番号</summary>
            Public Const No As Integer = 0
            ''' <summary>形名</summary>
            Public Const ModelName As Integer = 1
            ''' <summary>名称</summary>
            Public Const Name As Integer = 2
            ''' <summary>室名</summary>
            Public Const Room As Integer = 3
            ''' <summary>フロア/エリア</summary>
            Public Const Floor As Integer = 4
            ''' <summary>能力自動選択</summary>
            Public Const CapacityAuto As Integer = 5
            ''' <summary>能力</summary>
            Public Const CapacityName As Integer = 6
            ''' <summary>グループ設定</summary>
            Public Const GroupType As Integer = 7
            ''' <summary>親機に設定している室内機</summary>
            Public Const HeaderIndoorUnit As Integer = 8
            ''' <summary>冷房時エアコン吸込み空気乾球温度</summary>
            Public Const CoolingDry As Integer = 9
            ''' <summary>冷房時エアコン吸込み空気湿球温度</summary>
            Public Const CoolingWet As Integer = 10
            ''' <summary>湿度</summary>
            Public Const RoomHumidity As Integer = 11
            ''' <summary>暖房時エアコン吸込み空気湿球温度</summary>
            Public Const HeatingWet As Integer = 12
            ''' <summary>冷却能力</summary>
            Public Const CoolingCapacity As Integer = 13
            ''' <summary>顕熱能力</summary>
            Public Const SensibleCapacity As Integer = 14
            ''' <summary>暖房能力</summary>
            Public Const HeatingCapacity As Integer = 15
            ''' <summary>等価室外機換算長</summary>
            Public Const EquivalentToOutdoorLength As Integer = 16
            ''' <summary>実室外機換算長</summary>
            Public Const ActualToOutdoorLength As Integer = 17
            ''' <summary>等価分岐配管長</summary>
            Public Const EquivalentToBranchLength As Integer = 18
            ''' <summary>実分岐配管長</summary>
            Public Const ActualToBranchLength As Integer = 19
            ''' <summary>FSユニット間実配管長</summary>
            Public Const ActualToFSUnitLength As Integer = 20
            ''' <summary>高低差</summary>
            Public Const HeightDiff As Integer = 21
            ''' <summary>配管サイズ</summary>
            Public Const PipeSize As Integer = 22
            ''' <summary>通過風速</summary>
            Public Const AirFlowSpeed As Integer = 23
            ''' <summary>通過風量</summary>
            Public Const AirFlowVolume As Integer = 24
            ''' <summary>風量調整幅</summary>
            Public Const AirFlowVariation As Integer = 25
            ''' <summary>リモコン1選択</summary>
            Public Const RemoteControl1 As Integer = 26
            ''' <summary>リモコン2選択</summary>
            Public Const RemoteControl2 As Integer = 27
            ''' <summary>室内機のPMVチェック</summary>
            Public Const PMVFlag As Integer = 28
            ''' <summary>室内機のPMV位置(上側)</summary>
            Public Const PMVPosUpper As Integer = 29
            ''' <summary>室内機のPMV位置(リスト内)</summary>
            Public Const PMVPosInList As Integer = 30
            ''' <summary>室内機のPMV位置(下側)</summary>
            Public Const PMVPosLower As Integer = 31
            ''' <summary>室内機のPMV縦寸法</summary>
            Public Const PMVHeight As Integer = 32
            ''' <summary>室内機のPMV送り勝手方向寸法</summary>
            Public Const PMVLength As Integer = 33
            ''' <summary>室内機の加湿器付きフラグ</summary>
            Public Const HumidifierFlag As Integer = 34
            ''' <summary>室内機の加湿器</summary>
            Public Const HumidifierType As Integer = 35
            ''' <summary>ファン速度</summary>
            Public Const FanSpeed As Integer = 36
            ''' <summary>プレヒータチェック</summary>
            Public Const HeaterFlag As Integer = 37
            ''' <summary>ユーザー設定プレヒーター容量</summary>
            Public Const HeaterVolume As Integer = 38
            ''' <summary>オプション選択</summary>
            Public Const Optionals As Integer = 38

        End Class

    End Class
End Namespace
