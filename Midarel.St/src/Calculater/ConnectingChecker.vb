' Applies a data change to the settings and then re-runs the connection rules for outdoor units,
' indoor units, FS units and joints, so that a change which breaks a rule can be rolled back.
' Before the change runs, a StateSolver over a ViewState of the settings records the current
' state. If a check throws, that solver's Undo runs and the optional failure callback is invoked
' before the exception reaches the caller. CheckAndUpdate keeps a change that passes and returns
' the success callback's result, while Check undoes the change afterwards in every case. Every
' rule reports a violation by throwing, so the first failing rule ends the run.
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Manager
Imports Midarel.St.Memento
Imports Midarel.St.Rule

Namespace Calculater
    ''' <summary>
    ''' データの変更によりユースケースの検証条件を満たせなくなった場合に, 条件を満たす状態に制御するためのクラスです.
    ''' </summary>
    Public Class ConnectingChecker
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' Applies the change under test and reports whether it succeeded; the four-argument
        ''' constructor supplies one that simply returns True.
        ''' </summary>
        Private _dataChangeMethod As Func(Of Boolean)
        ''' <summary>
        ''' Invoked only by CheckAndUpdate and only when every check passes; its result becomes
        ''' CheckAndUpdate's return value.
        ''' </summary>
        Private _successMethod As Func(Of Boolean)
        ''' <summary>
        ''' It runs only after the settings have been rolled back. It may be Nothing.
        ''' </summary>
        Private _failureMethod As Func(Of Boolean)
        ''' <summary>
        ''' False by default, so all indoor-specific checks in CheckOutdoorConnecting run unless a
        ''' caller turns them off.
        ''' </summary>
        Private _IgnoreSpecificIndoorIntegrity As Boolean

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal dataChangeMethod As Func(Of Boolean), ByVal successMethod As Func(Of Boolean), ByVal failureMethod As Func(Of Boolean))
            _settings = settings
            _equipment = equipment
            _dataChangeMethod = dataChangeMethod
            _successMethod = successMethod
            _failureMethod = failureMethod

        End Sub

        ''' <summary>
        ''' Checks data that already holds the change: the two functions are the success and the failure.
        ''' </summary>
        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal successMethod As Func(Of Boolean), ByVal failureMethod As Func(Of Boolean))
            ' With this no-op change, CheckAndUpdate never takes its early-return path and always
            ' goes straight to the checks.
            Me.New(settings, equipment, Function() True, successMethod, failureMethod)
        End Sub

        ''' <summary>
        ''' 室内ユニット固有の接続検証を行わないかどうかを取得または設定します.
        ''' </summary>
        Public Property IgnoreSpecificIndoorIntegrity As Boolean
            Get
                Return _IgnoreSpecificIndoorIntegrity
            End Get
            Set(value As Boolean)
                _IgnoreSpecificIndoorIntegrity = value
            End Set
        End Property

        ''' <summary>
        ''' データの変更を確認します, データ変更成功時に検証を行い, 検証の成否を返します.
        ''' </summary>
        ''' <returns>検証の成否</returns>
        Public Function CheckAndUpdate() As Boolean

            ' The snapshot is taken before the change runs, so a later Undo returns to the state
            ' prior to the change.
            Dim solver = StoreToken()

            Dim success As Boolean = _dataChangeMethod.Invoke()
            ' When the change itself reports failure, False is returned as is: nothing is undone
            ' and neither callback runs, because no check has been attempted.
            If Not success Then
                Return success
            End If

            ' An exception from any check rolls back through RestoreToken, which also runs the
            ' failure callback, and the bare Throw then passes the same exception on with its
            ' stack intact.
            Try
                CheckContents()
            Catch
                RestoreToken(solver)
                Throw
            End Try

            ' Reached only when every check passed; the change stays applied.
            Return _successMethod.Invoke()
        End Function

        ''' <summary>
        ''' 制約が満たされるように制御します.
        ''' </summary>
        Public Sub Check()
            Dim solver = StoreToken()
            ' The Finally block runs RestoreToken whether the checks pass or throw, so the change
            ' is always undone and the failure callback, when set, is always invoked; a violation
            ' still reaches the caller after the rollback.
            Try
                ' The change's Boolean result is discarded here, so the checks run even if the
                ' change reports failure.
                _dataChangeMethod.Invoke()

                CheckContents()
            Catch
                Throw
            Finally
                RestoreToken(solver)
            End Try
        End Sub

        Private Function StoreToken() As StateSolver(Of ViewState)
            ' The ViewState wraps the same settings object that the checks read. The solver
            ' returned here must be the one later handed to RestoreToken, so that its Undo targets
            ' this stored record.
            Dim state As New ViewState(_settings) With {.IsOptionRestore = True}
            Dim solver As New StateSolver(Of ViewState)(state)

            solver.Store()

            Return solver
        End Function

        Private Sub RestoreToken(ByVal solver As StateSolver(Of ViewState))
            solver.Undo()
            If _failureMethod IsNot Nothing Then
                _failureMethod.Invoke()
            End If
        End Sub

#Region " Delegates "
        Private Function CheckContents() As Boolean
            ' With either object missing, no rule runs and nothing is thrown, so CheckAndUpdate
            ' goes on to the success callback and Check only rolls back.
            If _settings Is Nothing OrElse _equipment Is Nothing Then
                ' IsOptionRestore = True の場合のためここで抜ける.
                Return Nothing
            End If

            ' Capacities are recalculated before any rule reads the settings; the four checks then
            ' run in this fixed order, and the first one that throws stops the rest.
            UpdateCapacity()
            CheckOutdoorConnecting()
            CheckIndoorConnecting()
            CheckFSUnitConnecting()
            CheckJointConnecting()
            Return Nothing
        End Function

        Private Sub UpdateCapacity()
            Dim updater As New Controller.CapacityUpdater(_settings, _equipment)
            updater.Update()
        End Sub

        Private Sub CheckOutdoorConnecting()

            Dim modelRule As New OutdoorUnitModelRule(_settings)
            Dim pipeRule As New FarthestPipeRule(_settings, _equipment)
            ' Builds the M709 violation from the farthest-pipe information, pairing its
            ' temperature and length with the temperature and length unit marks chosen in the view
            ' options.
            Dim createException As Func(Of Connects.Rules.FarthestPipeInformation, IntegrityViolationException) = _
                Function(info As Connects.Rules.FarthestPipeInformation) As IntegrityViolationException
                    Return New IntegrityViolationException(MessageID.M709, _
                        info.Temperature, _
                        PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.TemperatureUnit), _
                        info.Length, _
                        PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.LengthUnit))
                End Function

            ' Outdoor units are checked one after another, and the first violation found on any
            ' unit ends the loop by throwing.
            For Each setting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings

                Dim detail As New Midarel.St.Entity.OutdoorDetails(setting, _settings, _equipment)
                ' The horsepower excess between header and first branch is reported only when a
                ' header is connected there; the exception carries the allowable horsepower looked
                ' up through AllowableManager.
                If detail.IsConnectedHeaderToFirstBranch AndAlso detail.IsExceedHorsepowerHeaderToFirstBranch Then
                    Throw New ExceedPowerException(MessageID.M813, GetConnectableFirstHeaderHorsepower(detail))
                End If

                ' The first lambda does nothing; the second throws an M616 violation carrying the
                ' value the rule hands it.
                modelRule.Result(detail).Match(Sub(__) Return, _
                    Sub(value) Throw New IntegrityViolationException(MessageID.M616, value))
                ' The heating temperature from the system setting is converted to Double before
                ' the rule uses it, and the second lambda throws the M709 violation built by
                ' createException.
                pipeRule.Result(Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), detail) _
                        .Match(Sub(__) Return, _
                               Sub(info) Throw createException(info))

                ' Setting IgnoreSpecificIndoorIntegrity skips only the supported-model, fresh-air
                ' and hot-water checks below; the header, model and pipe checks above still apply.
                If Not IgnoreSpecificIndoorIntegrity Then
                    If Not detail.IsConnectedSupportIndoorModel Then
                        Throw New IntegrityViolationException(MessageID.M613)
                    End If

                    If detail.IsConnectedFreshAir() Then
                        Dim height As Midarel.St.Entity.ModelTypeHeight = detail.GetFreshAirHeight()
                        ' The heights come from the connected fresh-air model type, and the
                        ' piping-rule check option from the settings is passed straight through.
                        IntegrityChecker.CheckFreshAirConnect(detail, height.Height1, height.Height2, 0, 0, 0, _settings.OptionSetting.Specify.PipingRuleCheck)
                    End If

                    If detail.IsConnectedHotWaterModule() Then
                        Dim height As Midarel.St.Entity.ModelTypeHeight = detail.GetHotWaterHeight()
                        IntegrityChecker.CheckHotWaterConnect(detail, height.Height1, height.Height2, 0, 0, 0, _settings.OptionSetting.Specify.PipingRuleCheck)
                    End If
                End If
            Next
        End Sub

        Private Sub CheckIndoorConnecting()
            ' Each indoor unit of the zone is checked against its parent header in this order:
            ' horsepower excess, then capacity excess, then the total; the first failure throws.
            For Each setting As Midarel.Entity.IndoorSetting In _settings.ZoneSetting.GetIndoorList()

                Dim detail As New Midarel.St.Entity.IndoorDetails(setting, _settings, _equipment)

                Dim exceedPower As Double = detail.GetParentHeaderExceedHorsepower()
                ' A value of 0 or less means the unit is within the limit. For example, a maximum
                ' of 10 and an excess of 2 produce an M814 exception carrying 10 and 2.
                If exceedPower > 0 Then
                    Throw New ExceedPowerException(MessageID.M814, GetHorsepowerHeaderBranchMaximum(detail), exceedPower)
                End If

                Dim exceedCapacity As Double = detail.GetParentHeaderExceedCapacity()
                If exceedCapacity > 0 Then
                    Throw New ExceedPowerException(MessageID.M817, GetCapacityHeaderBranchMaximum(detail), exceedCapacity)
                End If

                If detail.IsParentHeaderExceedTotal Then
                    Throw New ExceedPowerException(MessageID.M816)
                End If
            Next
        End Sub

        Private Sub CheckFSUnitConnecting()
            ' With no FS units there is nothing to check, so the rule object is never built.
            If _settings.FSUnitSettings.Count = 0 Then
                Return
            End If

            Dim rule As New Connects.Rules.FSUnit.FSUnitConnectingRule(_settings, _equipment)
            ' Each failing result maps to its own message ID; any result not listed here passes
            ' silently.
            Select Case rule.SustainableConnection
                Case Connects.Rules.FSUnit.FSUnitConnectingResult.TooMany
                    Throw New ExceedPowerException(MessageID.M818)
                Case Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedCapacity
                    Throw New ExceedPowerException(MessageID.M820)
                Case Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedBranchCapacity
                    Throw New ExceedPowerException(MessageID.M821)
                Case Connects.Rules.FSUnit.FSUnitConnectingResult.CrossOverGroup
                    Throw New ExceedPowerException(MessageID.M822)
            End Select
        End Sub

        Private Sub CheckJointConnecting()
            ' With no joint settings the joint rule is skipped entirely.
            If _settings.JointSettings.Count = 0 Then
                Return
            End If

            Dim rule As New Connects.JointConnectingRule(_settings, _equipment)
            If Not rule.IsMatch Then
                Throw New ExceedPowerException(MessageID.M825)
            End If

        End Sub
#End Region

        ''' <summary>
        ''' Looks up the allowable header-to-first-branch horsepower by unit type, PMV connection,
        ''' phase system and horsepower of the outdoor unit.
        ''' </summary>
        Private Function GetConnectableFirstHeaderHorsepower(ByVal outdoorDetail As Midarel.St.Entity.OutdoorDetails) As Double
            Return New AllowableManager().GetConnectableFirstHeaderHorsepower( _
                outdoorDetail.UnitType, outdoorDetail.IsConnectedPmv, outdoorDetail.PhaseSystem, outdoorDetail.HorsePower)
        End Function

        ''' <summary>
        ''' The limit depends on the outdoor unit that the indoor unit belongs to, found by its
        ''' OutdoorUnitNo, so fresh OutdoorDetails are built for that unit before AllowableManager
        ''' is asked.
        ''' </summary>
        Private Function GetHorsepowerHeaderBranchMaximum(ByVal indoorDetails As Midarel.St.Entity.IndoorDetails) As Double
            Dim setting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(indoorDetails.OutdoorUnitNo)
            ' 上流馬力(IndoorSettingが持つOutdoorUnitNoを元に取得）
            Dim outdoorDetail As New Midarel.St.Entity.OutdoorDetails(setting, _settings, _equipment)

            Return New AllowableManager().GetHorsepowerHeaderBranchMaximum( _
                outdoorDetail.UnitType, outdoorDetail.IsConnectedPmv, outdoorDetail.HorsePower)
        End Function

        ''' <summary>
        ''' Uses the same outdoor-unit lookup as GetHorsepowerHeaderBranchMaximum, but asks
        ''' AllowableManager for the capacity maximum instead.
        ''' </summary>
        Private Function GetCapacityHeaderBranchMaximum(ByVal indoorDetails As Midarel.St.Entity.IndoorDetails) As Double
            Dim setting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(indoorDetails.OutdoorUnitNo)
            ' 上流馬力(IndoorSettingが持つOutdoorUnitNoを元に取得）
            Dim outdoorDetail As New Midarel.St.Entity.OutdoorDetails(setting, _settings, _equipment)

            Return New AllowableManager().GetCapacityHeaderBranchMaximum( _
                outdoorDetail.UnitType, outdoorDetail.IsConnectedPmv, outdoorDetail.HorsePower)
        End Function

    End Class
End Namespace
