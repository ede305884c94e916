' Runs a caller-supplied data change, then recalculates capacities and checks header horsepower
' and capacity limits, rolling the view state back when a check fails. Check stores a view state
' snapshot before it invokes the change delegate, so that Undo can return to the state before the
' change. If the delegate reports no change, nothing else runs. When settings and equipment are
' both present, UpdateCapacity runs before the checks so that the details objects read
' recalculated values. Any exception inside the Try triggers Undo, then the optional failure
' delegate, then a rethrow; otherwise the success delegate's result is returned.
Namespace Calculater
    Public Class HeaderConnectingChecker

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        ''' <summary>
        ''' Returns True when data actually changed; False makes Check return at once without
        ''' recalculating or checking.
        ''' </summary>
        Private _dataChangeMethod As Func(Of Boolean)
        Private _successMethod As Func(Of Boolean)
        ''' <summary>
        ''' May be Nothing; it is only invoked when set.
        ''' </summary>
        Private _failureMethod As Func(Of Boolean)

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, _
            ByVal dataChangeMethod As Func(Of Boolean), ByVal successMethod As Func(Of Boolean), ByVal failureMethod As Func(Of Boolean))
            _settings = settings
            _equipment = equipment
            _dataChangeMethod = dataChangeMethod
            _successMethod = successMethod
            _failureMethod = failureMethod
        End Sub


        ''' <summary>
        ''' Returns False when nothing changed, otherwise the success delegate's result; a limit
        ''' breach surfaces as an ExceedHorsepowerException after the rollback.
        ''' </summary>
        Public Function Check() As Boolean
            Dim viewStateMemento As New ST.Memento.ViewState(_settings)
            viewStateMemento.IsOptionRestore = True '車種・容量を強制的に戻さない設定にする。（"すでに使用されている車種は変更できません"ダイアログを防ぐ）
            Dim viewStateStore As New Memento.StateSolver(Of Memento.ViewState)(viewStateMemento)
            ' The snapshot must be taken before the change delegate runs, or Undo would restore
            ' the already-changed state.
            viewStateStore.Store()
            ' This call sits outside the Try, so an exception from the delegate propagates without
            ' Undo or the failure callback.
            Dim isChange As Boolean = _dataChangeMethod.Invoke()

            If Not isChange Then
                Return isChange
            End If

            Try
                '新しく再計算を行うために必要なデータが揃っていない場合は計算処理をスキップする。
                If _settings IsNot Nothing AndAlso _equipment IsNot Nothing Then
                    ' Capacities are updated first so the outdoor and indoor details built below
                    ' see the new values.
                    UpdateCapacity()

                    For Each outdoorSetting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                        Dim outdoorDetails As New ST.Entity.OutdoorDetails(outdoorSetting, _settings, _equipment)
                        If outdoorDetails.IsConnectedHeaderToFirstBranch AndAlso outdoorDetails.IsExceedHorsepowerHeaderToFirstBranch Then
                            Throw New ExceedHorsepowerException(813)
                        End If
                    Next

                    ' For each indoor unit the horsepower excess is checked first, then the
                    ' capacity excess, then the total; the first breach found ends the whole
                    ' check.
                    For Each indoorSetting In _settings.ZoneSetting.GetIndoorList
                        Dim indoorDetails As New ST.Entity.IndoorDetails(indoorSetting, _settings, _equipment)
                        Dim parentHeaderExeedHorsepower As Double = indoorDetails.GetParentHeaderExceedHorsepower
                        ' Only a positive excess counts as a breach, and that amount is carried in
                        ' the exception.
                        If parentHeaderExeedHorsepower > 0.0 Then
                            Throw New ExceedHorsepowerException(814, parentHeaderExeedHorsepower)
                        End If
                        Dim parentHeaderExceedCapacity As Double = indoorDetails.GetParentHeaderExceedCapacity
                        If parentHeaderExceedCapacity > 0.0 Then
                            Throw New ExceedHorsepowerException(817, parentHeaderExceedCapacity)
                        End If
                        If indoorDetails.IsParentHeaderExceedTotal Then
                            Throw New ExceedHorsepowerException(816)
                        End If
                    Next
                End If
            Catch
                ' Undo runs before the failure callback, so the callback sees the restored view
                ' state.
                viewStateStore.Undo()

                If _failureMethod IsNot Nothing Then
                    _failureMethod.Invoke()
                End If

                ' A bare Throw rethrows the original exception with its stack trace intact.
                Throw
            End Try

            Return _successMethod.Invoke()
        End Function

        Private Sub UpdateCapacity()
            Dim updater As New Controller.CapacityUpdater(_settings, _equipment)
            updater.Update()
        End Sub

    End Class
End Namespace
