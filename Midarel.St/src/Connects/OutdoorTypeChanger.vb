' Changes an outdoor unit's type and reruns automatic selection around it. The whole settings
' object is snapshotted first with a ViewState memento so that a failed selection, a refused
' confirmation or an exception restores the previous state. Change runs the private steps in a
' fixed order. First it clears options, selects and checks temperature limits. It then loops over
' disconnecting unsupported indoor units, removing unsupported FS ports, correcting overlong
' pipes, reselecting and auto-connecting FS units until the capacity number stops changing. The
' confirmation and initialization callbacks are optional and are skipped when Nothing.
Imports STCalculationEngine = Midarel.St.Calculater
Imports STEntity = Midarel.St.Entity
Imports STManager = Midarel.St.Manager
Imports STMemento = Midarel.St.Memento
Imports STRule = Midarel.St.Connects.Rules
Imports TEntity = Midarel.Entity

Namespace Connects
    ''' <summary>
    ''' 室外機の容量を変更可能かを判断する。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorTypeChanger

        ''' <summary>
        ''' Shared with every helper. It is changed in place through OutdoorDetails and directly
        ''' through FSUnitSettings, and it is the object the memento restores.
        ''' </summary>
        Private _settings As TEntity.Settings

        Private _equipment As TEntity.EquipmentEntity

        ''' <summary>
        ''' Used both to build the exception text for temperature violations and to report selection
        ''' failures through ConnectingResultNotifier.
        ''' </summary>
        Private _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

        ''' <summary>停止されていない室内機の停止設定をON/OFFするか尋ねるコールバック。</summary>
        Public Property ConfirmRemoveAction As Func(Of System.Windows.Forms.DialogResult)

        ''' <summary>配管長さオーバーをオート補正してもよいか尋ねるコールバック。</summary>
        ''' <remarks></remarks>
        Public Property ConfirmPipeLengthReset As Func(Of System.Windows.Forms.DialogResult)

        ''' <summary>
        ''' 室外機の設定を初期化するためのコールバック。
        ''' </summary>
        ''' <remarks></remarks>
        Public Property InitializeAction As Action(Of STEntity.OutdoorDetails)

        ''' <summary>能力Noを保持するか。</summary>
        ''' <remarks></remarks>
        Public Property KeepCapacityNo As Boolean = False

        ''' <summary>
        ''' 新しいインスタンスを生成する。
        ''' </summary>
        ''' <param name="settings">チェック対象の設定情報。</param>
        ''' <param name="equipment">機器情報。</param>
        ''' <param name="messageManager">MessageManager.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal settings As TEntity.Settings, _
                       ByVal equipment As TEntity.EquipmentEntity, _
                       ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
            ' No argument is checked here; a Nothing value fails only when a method first uses it.
            _settings = settings
            _equipment = equipment
            _messageManager = messageManager
        End Sub

        ''' <summary>
        ''' 室外機の容量を変更する。
        ''' </summary>
        ''' <param name="outdoorSetting">変更する室外機。</param>
        ''' <param name="afterUnitType">変更後の室外機。</param>
        ''' <returns>変更できたか。</returns>
        ''' <remarks></remarks>
        Public Function Change(ByVal outdoorSetting As TEntity.OutdoorSetting, ByVal afterUnitType As UnitTypes) As Boolean
            ' Choosing the current type is a no-op success: no snapshot, callback or selection
            ' happens.
            If outdoorSetting.UnitType = afterUnitType Then
                Return True
            End If

            ' Changes to UnitType and the other properties go through this wrapper onto
            ' outdoorSetting and the shared settings.
            Dim outdoorDetail As New STEntity.OutdoorDetails(outdoorSetting, _settings, _equipment)

            Dim result As ConnectingResult

            ' 一旦機種を変更し、自動選定する ──────────────────────────────────────────┐
            ' 
            '   自動選定された台数が2台以上の場合、最大または最小の機種を選定するために
            '   複数の機種を検索する。
            '   そのため一旦機種を変更して、自動選定を行う。

            ' 変更前の状態を保存してから機種を変更する
            Dim memento As New STMemento.ViewState(_settings) With {.IsOptionRestore = True}
            ' The state is stored before UnitType is assigned, so every Undo below also returns
            ' the unit to its old type.
            Dim stateSolver As New STMemento.StateSolver(Of STMemento.ViewState)(memento)
            stateSolver.Store()
            outdoorDetail.UnitType = afterUnitType

            ' 複数あった場合の動作を安定化させる
            Dim capacityNo As Integer = Integer.MinValue

            ' Caller initialization and clearing of options the new type cannot show both run
            ' before the first selection, so that selection starts from the new type without the
            ' old options.
            Me.InitializeSetting(outdoorDetail)
            Me.RemovePrioritySetting(outdoorDetail)

            ' 自動選定する
            result = Me.UpdateSelectedCapacity(outdoorDetail)
            ' A first-pass failure is reported through the notifier and returns False rather than
            ' throwing.
            If result <> ConnectingResult.OK Then
                ' 一旦戻す。
                stateSolver.Undo()
                Me.NotifyConnectingError(result)
                Return False
            End If
            ' ──────────────────────────────────────────────────────────────────────┘


            Try
                ' 温度条件で拘束されている場合、OK or NG判定を行う ────────────────────┐
                Me.CheckTemperatureRule(outdoorDetail)

                ' ─────────────────────────────────────────────────────────────────────┘

                ' 高熱交モードが使用できない機種の場合は解除する
                Me.UpdateHighHeatingMode(outdoorDetail)

                ' 自動選定を繰り返し行い、動作を安定化させる ──────────────────────────┐
                '
                ' 同じ容量Noであれば自動選定の処理としては完了と判断できる。
                capacityNo = outdoorDetail.CapacityNo
                ' The loop ends when a pass leaves CapacityNo unchanged. For example, if the first
                ' selection gives 12 and a pass reselects 14, another pass runs; if that pass
                ' gives 14 again, the loop exits.
                Do
                    ' 接続不可の室内機がある場合、停止設定をするか確認する。
                    ' ここでfalseの場合は入力を元に戻す。
                    If CanRemoveNotSupported(outdoorDetail) = False Then
                        ' A refusal undoes the whole change, including the type, and returns False
                        ' without any error notification.
                        stateSolver.Undo()
                        Return False
                    End If

                    ' 接続不可の室内機の自動停止をOFFにする。
                    Me.DisconnectNotSupported(outdoorDetail)
                    ' 接続できない接続口番号のFSユニットを削除する---------------
                    Dim unSupportFSUnitPorts = _
                            STEntity.FSUnitSupportType.AllTargets.Except( _
                                 UnitTypeExtensions.SupportedFSUnitPort(outdoorDetail.UnitType)).ToArray()
                    ' Holds the FS ports in AllTargets that the new type does not support;
                    ' connections on them are removed before pipes and capacity are rechecked.
                    If unSupportFSUnitPorts.Length > 0 Then
                        outdoorDetail.RemoveConnectedFSUnit(unSupportFSUnitPorts)
                    End If

                    ' 配管長オーバーした場合に値を修正しても良いか尋ねる
                    If AllowPipeLengthReset(outdoorDetail) = False Then
                        ' Declining the pipe correction also undoes everything, because the new
                        ' type cannot stay with overlong pipes.
                        stateSolver.Undo()
                        Return False
                    End If

                    ' 配管長オーバー→最大または最小に自動で補正する。
                    Me.ResetSystemValue(outdoorDetail)

                    ' 自動選定する
                    ' 温度条件により自動選定に失敗する場合が
                    '          あるため、結果をチェックする。
                    result = Me.UpdateSelectedCapacity(outdoorDetail)
                    ' A reselection failure inside the loop undoes the change and is reported like
                    ' a first-pass failure.
                    If result <> ConnectingResult.OK Then
                        stateSolver.Undo()
                        Me.NotifyConnectingError(result)
                        Return False
                    End If

                    ' FSユニットを接続できる機種のときのみ自動接続する---------------
                    If UnitTypeExtensions.IsConnectableFSUnit(outdoorDetail.UnitType) Then
                        ' Runs after each successful reselection, so indoor units connected by
                        ' that selection also get FS units.
                        Me.ConnectFSUnitAutomatically(outdoorDetail)
                    End If

                    ' 容量Noの変化を見る
                    If capacityNo = outdoorDetail.CapacityNo Then
                        ' 変化が無ければそこで終了
                        Exit Do
                    End If

                    ' Remembered for comparison with the CapacityNo left by the next pass.
                    capacityNo = outdoorDetail.CapacityNo
                Loop

            Catch
                ' エラーの場合は元に戻す
                stateSolver.Undo()
                ' For example, the ApplicationException from CheckTemperatureRule lands here:
                ' settings are restored and the exception is rethrown with its message for the
                ' caller, with no notifier call.
                Throw
            End Try

            Return True
        End Function

        ''' <summary>
        ''' 適用外範囲か確認する。
        ''' </summary>
        ''' <param name="outdoorDetail">細かい設定もした室外機情報。</param>
        ''' <remarks></remarks>
        Private Sub CheckTemperatureRule(ByVal outdoorDetail As STEntity.OutdoorDetails)
            ' The rule is built from the current settings and checked against the new capacity,
            ' whether any unit uses high heating, and the connected indoor number.
            Dim result As STRule.LocalRuleMatch = STRule.TemperatureLocalRule.Create( _
                _settings, _equipment).IsChangeableCapacity(outdoorDetail.Capacity, _
                                                SettingsExtensions.AnyUseHighHeating(_settings), _
                                                outdoorDetail.ConnectedIndoorNo)
            If result.IsMatch = False Then
                ' IsOver chooses between the over and under messages.
                Dim message As MessageID = If(result.IsOver, MessageID.OverPowerIncludingOption, MessageID.UnderPowerIncludingOption)
                ' The cooling limit is used when present, otherwise the heating one.
                Dim condition As Decimal = If(result.Cooling.HasValue, result.Cooling.Value, result.Heating.Value)
                Throw New ApplicationException(Me._messageManager.GetMessage(message, _
                                                                    condition))
            End If
        End Sub

        ''' <summary>
        ''' 停止していない室内機が存在する場合、停止設定をするか確認する。
        ''' </summary>
        ''' <param name="outdoorDetail">対象の室外機情報。</param>
        ''' <returns>変更すべきか。</returns>
        ''' <remarks></remarks>
        Private Function CanRemoveNotSupported(ByVal outdoorDetail As STEntity.OutdoorDetails) As Boolean
            ' 無い場合は問い合わせない。
            If outdoorDetail.IsConnectedSupportIndoorModel() = False AndAlso Not Me.ConfirmRemoveAction Is Nothing AndAlso Me.ConfirmRemoveAction.Invoke() <> Windows.Forms.DialogResult.Yes Then
                ' The callback is asked only when an unsupported indoor unit is connected and a
                ' callback is set; any answer other than Yes gives False, and no callback means
                ' True.
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' オーバーした接続配管長を補正してもよいか確認する。
        ''' </summary>
        ''' <returns>True：補正してよい。</returns>
        ''' <remarks></remarks>
        Private Function AllowPipeLengthReset(ByVal outdoorDetail As STEntity.OutdoorDetails) As Boolean
            ' オーバー警告を出す判断処理を置き換え
            Dim Checker = New STCalculationEngine.SystemChecker(Me._settings, Me._equipment)
            Dim results = Checker.GetOverLengthResult(outdoorDetail)
            ' Asks only when at least one over-length result exists and a callback is set;
            ' anything but Yes blocks the correction.
            If (results.Count <> 0) AndAlso Not Me.ConfirmPipeLengthReset Is Nothing AndAlso Me.ConfirmPipeLengthReset.Invoke() <> Windows.Forms.DialogResult.Yes Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' 設定を初期化する。
        ''' </summary>
        ''' <param name="detail">対象室外機。</param>
        ''' <remarks></remarks>
        Private Sub InitializeSetting(ByVal detail As STEntity.OutdoorDetails)
            ' With no callback, no initialization happens and the existing outdoor settings carry
            ' into selection.
            If Me.InitializeAction IsNot Nothing Then
                Me.InitializeAction.Invoke(detail)
            End If
        End Sub

        ''' <summary>
        ''' 低振動、モード優先設定など指定される機能を初期化する。
        ''' </summary>
        ''' <param name="detail">対象室外機。</param>
        ''' <remarks></remarks>
        Private Sub RemovePrioritySetting(ByVal detail As STEntity.OutdoorDetails)
            Dim manager As STManager.EquipmentInformationManager = New STManager.EquipmentInformationManager()
            ' Option visibility depends on the settings' frequency and customer; each priority
            ' flag is cleared only when the new type hides that option, and visible flags are
            ' kept.
            Dim outdoorInformation As STEntity.EquipmentInformation = manager.GetInformation(Me._settings.Frequency, Me._settings.Customer)

            If outdoorInformation.VisibleOfHighEfficiency(detail.UnitType) = False Then
                detail.PrioritySet = False
            End If
            If outdoorInformation.VisibleOfSinglePhaseSelection(detail.UnitType) = False Then
                detail.PrioritySinglePhaseSelection = False
            End If
            If outdoorInformation.VisibleOfThailandModel(detail.UnitType) = False Then
                detail.PriorityThailand = False
            End If
        End Sub

        ''' <summary>
        ''' 他の機種に変更するべく、室外機を選定し直す。
        ''' </summary>
        ''' <param name="outdoorDetail">室外機情報。</param>
        ''' <returns>容量選定結果。</returns>
        ''' <remarks></remarks>
        Private Function UpdateSelectedCapacity(ByVal outdoorDetail As STEntity.OutdoorDetails) As ConnectingResult
            ' With KeepCapacityNo set, neither the outdoor nor the indoor capacities are
            ' reselected, and OK is always returned.
            If Me.KeepCapacityNo = True Then
                Return ConnectingResult.OK
            End If
            ' The caller's CapacityAuto value is saved because selection needs it forced on;
            ' Finally restores it even if selection throws.
            Dim backupCapacityAuto As Boolean = outdoorDetail.CapacityAuto
            Dim result As ConnectingResult
            Try
                outdoorDetail.CapacityAuto = True
                result = outdoorDetail.UpdateSelectedCapacity()
                If result <> ConnectingResult.OK Then
                    ' Only in automatic-stopping mode is a failure retried once, after connected
                    ' indoor and other units are removed; the retry's result is returned as is.
                    If _settings.SystemSetting.SystemSelection = SystemSelection.AutoStopping Then
                        ' 室外機の選定に失敗した場合、自動停止選定なら接続を解除して選定し直す
                        outdoorDetail.RemoveConnectedIndoor()
                        ' ダミーが残るバグを修正する
                        outdoorDetail.RemoveConnectedUnit()
                        ' 再度選定する
                        result = outdoorDetail.UpdateSelectedCapacity()
                    End If
                Else
                    ' Only after a successful outdoor selection is each connected indoor unit
                    ' reselected against it.
                    For Each item In outdoorDetail.ConnectedIndoorDetails
                        item.UpdateSelectedCapacity()
                    Next
                End If
                Return result
            Finally
                outdoorDetail.CapacityAuto = backupCapacityAuto
            End Try
        End Function

        ''' <summary>
        ''' 高熱交モードをONにできない場合、解除する。
        ''' </summary>
        ''' <param name="outdoorDetail">対象室外機。</param>
        ''' <remarks></remarks>
        Private Sub UpdateHighHeatingMode(ByVal outdoorDetail As STEntity.OutdoorDetails)
            Dim manager = New STManager.VendorInformationManager()
            ' Whether high heating mode is available comes from vendor information for the
            ' settings' vendor and the new type.
            Dim vendorInformation = manager.GetInformation(Me._settings.Vendor)

            If vendorInformation.HighHeatingModeEnabled(outdoorDetail.UnitType) = False Then
                outdoorDetail.UseHighHeatingMode = False
            End If
        End Sub

        ''' <summary>
        ''' 配管長オーバーを許容する場合、自動で最大値もしくは最小値で補正する。
        ''' </summary>
        ''' <param name="outdoorDetail">室外機情報。</param>
        ''' <remarks></remarks>
        Private Sub ResetSystemValue(ByVal outdoorDetail As STEntity.OutdoorDetails)
            Dim checker = New STCalculationEngine.SystemChecker(Me._settings, Me._equipment)
            Dim results = checker.GetOverLengthResult(outdoorDetail)
            Dim initializer = New STEntity.SystemValueInitializer(Me._settings, Me._equipment)
            ' Fixes one over-length result per pass using its AppliedToFix value, then checks
            ' again, until no result remains.
            While (results.Count <> 0)
                Dim result = results(0)
                initializer.ResetMostLargestValue(outdoorDetail, result.AppliedToFix)
                results = checker.GetOverLengthResult(outdoorDetail)
            End While
        End Sub

        ''' <summary>
        ''' 接続不可の室内機の自動停止設定を解除する。
        ''' </summary>
        ''' <param name="outdoorDetail">対象室外機。</param>
        ''' <remarks></remarks>
        Private Sub DisconnectNotSupported(ByVal outdoorDetail As STEntity.OutdoorDetails)
            ' In NotSelect or SetHorsepower mode unsupported indoor units are disconnected; in
            ' other modes they are removed.
            If outdoorDetail.IsConnectedSupportIndoorModel() = False Then
                If _settings.SystemSetting.SystemSelection = SystemSelection.NotSelect OrElse _
                        _settings.SystemSetting.SystemSelection = SystemSelection.SetHorsepower Then
                    outdoorDetail.DisconnectNotSuppored()
                Else
                    outdoorDetail.RemoveNotSupported()
                End If
            End If
        End Sub

        ''' <summary>
        ''' FSユニットが自動接続できるならする。
        ''' </summary>
        ''' <param name="outdoorDetail">室外機情報。</param>
        ''' <remarks></remarks>
        Private Sub ConnectFSUnitAutomatically(ByVal outdoorDetail As STEntity.OutdoorDetails)
            ' FS units are added only when some joint is drawn under this outdoor unit's number.
            If _settings.JointSettings.Any(Function(j) j.DrawOutdoorUnitNo = outdoorDetail.No) Then
                ' Each indoor unit without an FS unit gets a new one placed between it and its
                ' former parent. The FS unit takes the indoor unit's parent key, column, row and
                ' child index, and the indoor unit becomes child 0 of the FS unit.
                For Each indoor In outdoorDetail.ConnectedIndoorDetails.Where(Function(x) Not x.IsConnectedFSUnit())
                    Dim newFSUnit = New TEntity.FSUnitSetting()
                    ' The drawing key is derived from the new number, so the number must be
                    ' assigned first.
                    newFSUnit.No = _settings.FSUnitSettings.GetNewUnitNo()
                    newFSUnit.DrawKey = Graphics.DesignManager.GetHashTableKey(DataType.FSUnit, newFSUnit.No)
                    newFSUnit.DrawOutdoorUnitNo = outdoorDetail.No
                    newFSUnit.Branch = 1
                    ' The long-pipe flag follows the outdoor type, not the indoor unit.
                    newFSUnit.HasLongPipe = UnitTypeExtensions.IsConnectableLongPipeFSUnit(outdoorDetail.UnitType)
                    ' The unit is added before its position is copied and before the indoor unit
                    ' is re-parented to its DrawKey.
                    _settings.FSUnitSettings.Add(newFSUnit)
                    newFSUnit.DrawParentKey = indoor.DrawParentKey
                    newFSUnit.Column = indoor.Column
                    newFSUnit.Row = indoor.Row
                    newFSUnit.ChildIndex = indoor.ChildIndex
                    indoor.DrawParentKey = newFSUnit.DrawKey
                    indoor.ChildIndex = 0
                Next
            End If
        End Sub

        ''' <summary>
        ''' 接続エラーをメッセージ等で通知する。
        ''' </summary>
        ''' <param name="result">結果。</param>
        ''' <remarks></remarks>
        Private Sub NotifyConnectingError(ByVal result As ConnectingResult)
            ' Message text and display for each ConnectingResult are left to the notifier.
            Dim notifier As New ConnectingResultNotifier(_settings, _messageManager)
            notifier.Notify(result)
        End Sub

    End Class

End Namespace
