' Runs a fixed sequence of piping, height and capacity checks for one outdoor system and gathers
' each outcome into a ResultCollection. The constructor keeps the settings and equipment data and
' builds two helpers: an AllowableManager that looks up limit values, and a SpecChecker that
' judges measured values against them. A check starts from an outdoor number, which is turned into
' an OutdoorDetails. A SystemValueCalculater then supplies the measured pipe values. Each private
' check fetches its limits and passes them with those values to SpecChecker. GetOverLengthResult
' runs the same sequence and keeps only the flagged entries.
Imports Midarel.St.Manager

Namespace Calculater
    Public Class SystemChecker

        ''' <summary>
        ''' Settings and equipment are assigned only in the constructor and read by every check, so
        ''' all results for one instance come from the same data.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        '各種チェック用
        Private _helper As SpecChecker
        ''' <summary>
        ''' Supplies the limit values (minimums and maximums) used by the length and height checks;
        ''' SpecChecker does the comparing.
        ''' </summary>
        Private _allowable As AllowableManager

        ''' <summary>
        ''' Both arguments are used as given. The SpecChecker option flags are read from the
        ''' settings only here, so later checks use the flag values present at construction.
        ''' </summary>
        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment

            ' The three Specify option flags are copied into SpecChecker's properties by the
            ' object initializer, so its behaviour follows the option screen settings at this
            ' moment.
            _helper = New SpecChecker() With {.PipingRuleCheck = _settings.OptionSetting.Specify.PipingRuleCheck _
                                              , .OutdoorPipeLengthCheck = _settings.OptionSetting.Specify.OutdoorPipeLengthCheck _
                                              , .IndoorPipeDiffCheck = _settings.OptionSetting.Specify.IndoorPipeDiffCheck}
            _allowable = New AllowableManager
        End Sub

        ''' <summary>
        ''' チェック処理を行う
        ''' </summary>
        ''' <param name="outdoorNo">チェック対象の outdoorNo</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Check(ByVal outdoorNo As Integer) As Entity.ResultCollection
            ' A new OutdoorDetails is built on every call from the current settings, so nothing is
            ' cached between calls.
            Dim outdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
            Dim outdoorDetail = New Entity.OutdoorDetails(outdoorSetting, _settings, _equipment)

            ' Hands over to the private overload taking OutdoorDetails, which holds the actual
            ' check sequence.
            Return Check(outdoorDetail)
        End Function

        ''' <summary>
        ''' チェックを行う
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function Check(ByVal detail As Entity.OutdoorDetails) As Entity.ResultCollection
            '配管制限計算
            Dim systemValue = New SystemValueCalculater(_settings, _equipment, detail)

            ' Horse power and the PMV connection state are computed once here and reused by every
            ' length and height check, so all of them judge the same system state.
            Dim horsePower = detail.HorsePower
            Dim isPmv = detail.IsConnectedPmv()
            'チェック
            Dim result = New Entity.ResultCollection

            ' The Add order fixes the order of the entries in the returned collection;
            ' GetOverLengthResult filters by each entry's No, not by its position.
            result.Add(AdditionalRefrigerant(detail))
            result.Add(OutdoorCapacityRate(detail))
            result.Add(ActualPipeTotalExtension(detail, isPmv, horsePower, systemValue))
            result.Add(EquivalentPipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(ActualPipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(EquivalentMainPipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(ActualMainPipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(FirstDivergencePipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(OutdoorBetweenPipeMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(OutdoorConnectPipeTotalLength(detail, isPmv, horsePower, systemValue))
            result.Add(IndoorConnectPipeLengthReal(detail, isPmv, horsePower, systemValue))
            result.Add(DivergenceMaxLength(detail, isPmv, horsePower, systemValue))
            result.Add(OutInBetweenHead(detail, isPmv, horsePower, systemValue))
            result.Add(IndoorBetweenHead(detail, isPmv, horsePower, systemValue))
            result.Add(OutdoorBetweenHead(detail, isPmv, horsePower, systemValue))
            result.Add(IndoorParentSetting(systemValue))
            result.Add(IndoorCorrectionCapacity(detail))

            ' The four FS unit checks are added only when the unit type can take an FS unit;
            ' otherwise no entry for them appears at all, rather than a passing one.
            If (detail.UnitType.IsConnectableFSUnit()) Then
                ' The connecting method is read once and passed to all four FS unit checks, so
                ' they judge the same method.
                Dim method = detail.GetFSUnitConnectingMethod
                result.Add(MaxActualLengthBetweenFSUnitAndIndoor(detail, horsePower, method, systemValue))
                result.Add(MaxEquivalentLengthInGroupOfTheFSUnit(detail, horsePower, method, systemValue))
                result.Add(MaxActualLengthBetweenFsUnitAndWired(detail, horsePower, method, systemValue))
                result.Add(HeightDiffBetweenIndoorsInSameFSUnit(detail, horsePower, method, systemValue))
            End If

            ' The high heating mode check and the single-link outdoor count check run for every
            ' unit type, after the optional FS unit checks.
            result.Add(UseHighHeatingMode(detail))
            result.Add(OverLimitOfOneLantaliaLink(detail))

            ' The two multi-port FS branch checks are added only for unit types that can take a
            ' multi-port FS unit, so the collection can differ in length between systems.
            If (detail.UnitType.IsConnectableMultiPortFSUnit()) Then
                result.Add(ActualLengthOneBranchMultiPortFSUnit(detail))
                result.Add(ActualLengthTotalBranchMultiPortFSUnit(detail))
            End If

            ' The collection holds every result whatever its judgement; filtering is left to
            ' callers such as GetOverLengthResult.
            Return result
        End Function

        ''' <summary>
        ''' チェックした結果のうち、制限に引っかかっているものを返す
        ''' </summary>
        ''' <param name="outdoorNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetOverLengthResult(ByVal outdoorNo As Integer) As Entity.ResultCollection
            ' Resolves the outdoor number the same way Check does, so both public paths give the
            ' same detail for the same number.
            Dim outdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
            Dim outdoorDetail = New Entity.OutdoorDetails(outdoorSetting, _settings, _equipment)

            Return GetOverLengthResult(outdoorDetail)
        End Function

        ''' <summary>
        ''' チェックした結果のうち、制限に引っかかっているものを返す
        ''' </summary>
        ''' <param name="detail"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetOverLengthResult(ByVal detail As Entity.OutdoorDetails) As Entity.ResultCollection
            '対象外は追加しない
            Dim ignore = New List(Of Integer) From {5, 12, 26, 27}

            ' Builds a new collection, leaving the full Check result untouched.
            Dim result = New Entity.ResultCollection
            ' Runs the complete check sequence each time, then filters its entries one by one.
            For Each item As Entity.ResultEntity In Check(detail)
                ' Entries whose No is 5, 12, 26 or 27 are dropped whatever their judgement. An
                ' entry is kept only when its No is outside that list and its Determinated is 3.
                ' For example, No 7 with Determinated 3 is kept, No 7 with Determinated 1 is
                ' dropped, and No 12 with Determinated 3 is dropped.
                If (ignore.Contains(item.No)) Then Continue For
                '「採用」は追加しない
                If (item.Determinated <> 3) Then Continue For

                ' Entries keep the order they had in Check.
                result.Add(item)
            Next

            Return result
        End Function


#Region "各種チェック処理"

        ''' <summary>
        ''' 追加冷媒封入量
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function AdditionalRefrigerant(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' No limit lookup here; SpecChecker works out the refrigerant result from the detail
            ' alone.
            Return _helper.AdditionalRefrigerant(detail)
        End Function

        ''' <summary>
        ''' 室外機容量比チェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OutdoorCapacityRate(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' Passes the connected rate both with and without Hwm units, together with the allowed
            ' minimum and maximum selection, so SpecChecker can judge the capacity ratio.
            Return _helper.OutdoorCapacityRate(detail.ConnectedRate, detail.ConnectedRateExcludeHwm, detail.MinSelection, detail.MaxSelection)
        End Function

        ''' <summary>
        ''' 配管相当長が 表78.1 内かチェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ActualPipeTotalExtension(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' Unit type is passed as its Integer value. The total length limit varies with
            ' capacity name, PMV connection, phase, horse power, the DxIFRA boundary state and the
            ' indoor selection mode.
            Dim value = _allowable.GetMaxTotalLength(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode)

            ' Along with the limit and the measured total actual length, SpecChecker is told
            ' whether any group has an actual length of zero.
            Return _helper.ActualPipeTotalExtension(value, systemValue.GetTotalActualPipeLength, systemValue.ContainsGroupActualLengthOfZero())
        End Function

        ''' <summary>
        ''' 最遠相当長 L &lt; Lmax かチェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function EquivalentPipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' Unlike the total length limit, this lookup also depends on high efficiency,
            ' cooling-only and the customer from the settings.
            Dim value = _allowable.GetFurthestLengthEquivalent(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.IsHighEffeciency, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly, _settings.Customer)

            ' Unit type and horse power go to SpecChecker as well as to the lookup, so the
            ' judgement can vary by model as well as by limit value.
            Return _helper.EquivalentPipeMaxLength(value, detail.UnitType, horsePower, systemValue.GetMaxEquivalentPipeLength)
        End Function

        ''' <summary>
        ''' 最遠実長 LL &lt; Lmax かチェック (表 7-8-3-3)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ActualPipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The minimum farthest actual length depends on the heating temperature from the
            ' system settings, read together with the displayed temperature unit; the maximum uses
            ' the model attributes.
            Dim min = _allowable.GetMinFurtherstLengthActual(CInt(detail.UnitType), detail.IndoorSelectionMode, Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.View.TemperatureUnit)
            Dim max = _allowable.GetMaxFurtherstLengthActual(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.IsHighEffeciency, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly, _settings.Customer)

            ' Both bounds are passed, so the measured farthest actual length is judged against a
            ' range rather than only a maximum.
            Return _helper.ActualPipeMaxLength(min, max, detail.UnitType, horsePower, systemValue.GetMaxActualPipeLength)
        End Function

        ''' <summary>
        ''' 主管相当長 (ΣLm1+ΣLm2) &lt; Lmax かチェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function EquivalentMainPipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' As with the farthest actual length, the minimum depends on heating temperature and
            ' unit, while the maximum also depends on the height difference between indoor units.
            Dim min = _allowable.GetMinMainLength(CInt(detail.UnitType), detail.IndoorSelectionMode, Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.View.TemperatureUnit)
            Dim max = _allowable.GetMaxMainLength(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.GetHeightBetweenIndoor, detail.IndoorSelectionMode)

            ' The measured value is the equivalent main pipe maximum from the calculator, judged
            ' against the min and max found above.
            Return _helper.EquivalentMainPipeMaxLength(min, max, detail.UnitType, horsePower, systemValue.GetEquivalentMainPipeMaxLength)
        End Function

        ''' <summary>
        ''' 主管実長 (ΣLm1 or ΣLm2) &lt; Lmax かチェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ActualMainPipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The minimum main actual length here depends on cooling-only instead of the heating
            ' temperature.
            Dim min = _allowable.GetMinMainActualLength(CInt(detail.UnitType), detail.IndoorSelectionMode, detail.IsCoolingOnly)
            ' The maximum drops capacity name and phase but keeps the indoor height difference, so
            ' a taller indoor spread can change the allowed main length.
            Dim max = _allowable.GetMaxMainActualLength(CInt(detail.UnitType), isPmv, horsePower, detail.GetHeightBetweenIndoor, detail.IndoorSelectionMode)

            ' The SpecChecker method has a different name from this wrapper, but the arguments
            ' follow the same min, max, type, horse power, measured value order.
            Return _helper.ActualMainPipeLength(min, max, detail.UnitType, horsePower, systemValue.GetActualMainPipeMaxLength)
        End Function

        ''' <summary>
        ''' 最初の分岐から ΣLa1 の最遠末端配管長 &lt; Lmax かチェック
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function FirstDivergencePipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The limit depends on the highest connected indoor height, as returned for the True
            ' argument, as well as on the model attributes.
            Dim value = _allowable.GetFurtherestFirstBranchLength(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.GetMaxHeightConnectedIndoor(True), detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly)

            ' Whether an indoor unit is connected at the first branch is passed too, so
            ' SpecChecker can take that layout into account.
            Return _helper.FirstDivergencePipeMaxLength(value, systemValue.GetFirstDivergencePipeMaxLengthEquivalent, detail.IndoorConnectedAtFirst)
        End Function

        ''' <summary>
        ''' 室外機間の配管相当長
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OutdoorBetweenPipeMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The limit between outdoor units depends only on unit type and horse power.
            Dim value = _allowable.GetLengthFurthestOutdoor(CInt(detail.UnitType), horsePower)

            ' The outdoor combination count is passed so SpecChecker can tell a single outdoor
            ' unit from a combined one.
            Return _helper.OutdoorBetweenPipeMaxLength(value, systemValue.GetMaxEquivalentLengthOutdoor, detail.Combination.Count)
        End Function

        ''' <summary>
        ''' 室外機連絡配管長
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OutdoorConnectPipeTotalLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' This limit adds the DxIFRA boundary state to unit type and horse power.
            Dim value = _allowable.GetLengthMaxOutdoor(CInt(detail.UnitType), horsePower, detail.ContainsOverBoundaryDxIFRA)

            ' Like the previous check, it also receives the combination count, with the largest
            ' equivalent outdoor length as the measured value.
            Return _helper.OutdoorConnectPipeTotalLength(value, systemValue.GetLargeEquivalentLengthOutdoor, detail.Combination.Count)
        End Function

        ''' <summary>
        ''' 室内機接続配管実長
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IndoorConnectPipeLengthReal(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The indoor connecting pipe limit uses the same set of model attributes as the total
            ' length lookup.
            Dim value = _allowable.GetMaxIndoorLength(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode)

            ' True only when every connected indoor unit sits on a multi-port FS unit. AndAlso
            ' keeps GetConnectedFSUnit from being called for indoor units without an FS unit. With
            ' no connected indoor units, All returns True.
            Dim isAllMultiPort = detail.ConnectedIndoorDetails.All(Function(indoor) indoor.IsConnectedFSUnit AndAlso indoor.GetConnectedFSUnit.IsMultiPort)

            ' The multi-port flag and the one-to-one indoor setting are passed with the limit, so
            ' the judgement can change with how the indoor units are attached.
            Return _helper.IndoorConnectPipeLengthReal(value, systemValue.GetIndoorConnectPipeLengthActual, isAllMultiPort, detail.IndoorOneByOne)
        End Function

        ''' <summary>
        ''' 分岐管から室内機接続分岐までの最大長さ (Lsij=&lt;Ls)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function DivergenceMaxLength(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The branch limit uses the PMV, phase, horse power, boundary and selection mode
            ' attributes, but not the capacity name.
            Dim value = _allowable.GetLengthMaxEquivalentBranching(CInt(detail.UnitType), isPmv, detail.PhaseSystem, horsePower, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode)

            ' The joint count is passed alongside the measured maximum branch length.
            Return _helper.DivergenceMaxLength(value, systemValue.GetDivergenceMaxLength, systemValue.GetJointCount)
        End Function

        ''' <summary>
        ''' 室内外間の最大差
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OutInBetweenHead(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The integer position of the outdoor unit is cast to UnitPosition, so the height
            ' limit can differ when the outdoor unit is above or below.
            Dim position = CType(detail.OutdoorUnitPosition, UnitPosition)
            ' This lookup takes the most inputs of any check: the indoor height difference and the
            ' indoor-to-Hwm height difference as well as the model attributes.
            Dim value = _allowable.GetMaxInOutDiffHeight(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, position, detail.GetHeightBetweenIndoor, detail.GetHeightBetweenIndoorAndHwm, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly)

            ' The measured value is the absolute difference between the highest outdoor and
            ' highest connected indoor heights. For example, 10 and 35 give 25, and so do 35 and
            ' 10. Direction is kept only through the position argument.
            Return _helper.OutInBetweenHead(value, detail.UnitType, horsePower, Math.Abs(detail.GetMaxHeightOutdoor - detail.GetMaxHeightConnectedIndoor(True)), position)
        End Function

        ''' <summary>
        ''' 室内機間の最大差
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IndoorBetweenHead(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The same position cast as in the in/out height check, used here for the indoor
            ' height limit.
            Dim position = CType(detail.OutdoorUnitPosition, UnitPosition)
            ' The hot water operation state is included, so indoor height limits can depend on it.
            Dim value = _allowable.GetMaxInDiffHeight(CInt(detail.UnitType), detail.CapacityName, isPmv, detail.PhaseSystem, horsePower, position, detail.GetHotWaterOperationState(), detail.IndoorSelectionMode)

            ' The measured value is the height difference between indoor units, judged against the
            ' limit for this model and horse power.
            Return _helper.IndoorBetweenHead(value, detail.UnitType, horsePower, detail.GetHeightBetweenIndoor)
        End Function

        ''' <summary>
        ''' 室外機間の高低差
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OutdoorBetweenHead(ByVal detail As Entity.OutdoorDetails, ByVal isPmv As Boolean, ByVal horsePower As Double, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' Outdoor height difference limit from unit type and horse power only.
            Dim value = _allowable.GetHeightBetweenOutdoor(CInt(detail.UnitType), horsePower)

            ' The highest outdoor height is passed as the measured value.
            Return _helper.OutdoorBetweenHead(value, detail.GetMaxHeightOutdoor)
        End Function

        ''' <summary>
        ''' T-1 同一系統に2台の場合の子器（室内機）の容量設定
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IndoorParentSetting(ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The calculator supplies the value checked for indoor parent setting; no limit lookup
            ' is needed.
            Return _helper.IndoorParentSetting(systemValue.GetIndoorParentCheck)
        End Function

        ''' <summary>
        ''' 室内機容量補正
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IndoorCorrectionCapacity(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' The load sharing condition option is passed, so the capacity correction judgement
            ' follows that setting.
            Return _helper.IndoorCorrectionCapacity(detail, _settings.OptionSetting.Condition.UseLoadSharing)
        End Function

        ''' <summary>
        ''' FSユニットと室内機間の個別接続時 実長
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function MaxActualLengthBetweenFSUnitAndIndoor(ByVal detail As Entity.OutdoorDetails, ByVal horsePower As Double, ByVal method As FSUnitConnectingMethod, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The same FS unit minimum lookup is used by three of the FS checks, so changing it
            ' affects all of them.
            Dim min = _allowable.GetLengthMinFSUnit(CInt(detail.UnitType))
            ' The maximum is requested with False, and the measured length is also requested with
            ' False, so both sides use the same mode.
            Dim max = _allowable.GetLengthMaxRealFSUnit(CInt(detail.UnitType), horsePower, False)

            ' The connecting method is passed, so SpecChecker can relate this individual
            ' connection check to the method in use.
            Return _helper.MaxActualLengthBetweenFSUnitAndIndoor(min, max, systemValue.GetActualLengthBetweenFSUnitAndIndoor(False), method)
        End Function

        ''' <summary>
        ''' FSユニットのグループ内接続時 相当長
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function MaxEquivalentLengthInGroupOfTheFSUnit(ByVal detail As Entity.OutdoorDetails, ByVal horsePower As Double, ByVal method As FSUnitConnectingMethod, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            Dim min = _allowable.GetLengthMinFSUnit(CInt(detail.UnitType))
            ' The group equivalent maximum needs no flag, unlike the actual length lookup.
            Dim max = _allowable.GetLengthMaxEquivalentFSUnit(CInt(detail.UnitType), horsePower)

            ' Measured group equivalent length is requested with False, matching the other FS unit
            ' checks.
            Return _helper.MaxEquivalentLengthInGroupOfTheFSUnit(min, max, systemValue.GetEquivalentLengthInGroupOfFSUnit(False), method)
        End Function

        ''' <summary>
        ''' FSユニットと有線リモコン間の長さ (SSM末端ユニット)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function MaxActualLengthBetweenFsUnitAndWired(ByVal detail As Entity.OutdoorDetails, ByVal horsePower As Double, ByVal method As FSUnitConnectingMethod, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            Dim min = _allowable.GetLengthMinFSUnit(CInt(detail.UnitType))
            ' The header maximum is used here as the upper bound for the wired length.
            Dim max = _allowable.GetLengthMaxRealHeaderFSUnit(CInt(detail.UnitType), horsePower)

            ' Three group layout flags (individual, without header, multiple header), each
            ' computed with False, are passed with the measured length so SpecChecker can account
            ' for the group layout.
            Return _helper.MaxActualLengthBetweenFsUnitAndWired(min, max, systemValue.GetActualLengthWiredFSUnit(False), method,
                                                             systemValue.ContainsGroupWithIndividual(False),
                                                             systemValue.ContainsGroupWithoutHeader(False),
                                                             systemValue.ContainsGroupWithMultipleHeader(False))
        End Function

        ''' <summary>
        ''' FSユニット内への室内機の設置高低差
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function HeightDiffBetweenIndoorsInSameFSUnit(ByVal detail As Entity.OutdoorDetails, ByVal horsePower As Double, ByVal method As FSUnitConnectingMethod, ByVal systemValue As SystemValueCalculater) As Entity.ResultEntity
            ' The same lookup is called twice: False gives the first limit and True gives the
            ' second.
            Dim min = _allowable.GetHeightBetweenIndoorInFSUnit(CInt(detail.UnitType), horsePower, False)
            Dim max = _allowable.GetHeightBetweenIndoorInFSUnit(CInt(detail.UnitType), horsePower, True)

            ' Each limit is paired with the measured height difference for the same flag, False
            ' with False and True with True. The full settings object is also passed.
            Return _helper.HeightDiffBetweenIndoorsInSameFSUnit(min, systemValue.GetHeightDifferenceInSameFSUnit(False), max, systemValue.GetHeightDifferenceInSameFSUnit(True), method, _settings)
        End Function

        ''' <summary>
        ''' 高顕熱モードの使用有無
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function UseHighHeatingMode(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' The vendor from the settings is passed with the detail.
            Return _helper.UseHighHeatingMode(detail, _settings.Vendor)
        End Function

        ''' <summary>
        ''' 同一SSM系統の室外機接続台数
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function OverLimitOfOneLantaliaLink(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' The whole settings object is passed, since the count may involve more than this
            ' outdoor system.
            Return _helper.OverLimitOfOneLantaliaLink(detail, _settings)
        End Function

        ''' <summary>
        ''' 多口FS分岐管から各室内機までの相当長管長
        ''' </summary>
        ''' <param name="detail"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ActualLengthOneBranchMultiPortFSUnit(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' Here the unit type is passed directly, not converted with CInt as in the other
            ' lookups.
            Dim max = _allowable.GetMaxRealMultiPortFSUnit(detail.UnitType)

            ' Settings and equipment are passed with the limit, so SpecChecker can resolve each
            ' branch itself.
            Return _helper.ActualLengthOneBranchMultiPortFSUnit(detail, max, _settings, _equipment)
        End Function

        ''' <summary>
        ''' 多口FS分岐管から末端までの使用管長の合計
        ''' </summary>
        ''' <param name="detail"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ActualLengthTotalBranchMultiPortFSUnit(ByVal detail As Entity.OutdoorDetails) As Entity.ResultEntity
            ' Two totals are fetched, with the arguments 4 and 6, and passed on as max4 and max6.
            Dim max4 = _allowable.GetTotalPipeLengthMultiPortFSUnit(detail.UnitType, 4)
            Dim max6 = _allowable.GetTotalPipeLengthMultiPortFSUnit(detail.UnitType, 6)

            ' Both totals go to SpecChecker together with the detail, settings and equipment.
            Return _helper.ActualLengthTotalBranchMultiPortFSUnit(detail, max4, max6, _settings, _equipment)
        End Function


#End Region

    End Class
End Namespace
