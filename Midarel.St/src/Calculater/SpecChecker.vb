' Evaluates numbered check items for a piping and refrigerant layout, one item per public method,
' and packs each verdict into a ResultEntity. Each ResultEntity holds the item number, the limits,
' the measured value, a displayed result, a value result and a determination code. Most length and
' height items hand the comparison to one of the two CheckPiping overloads. Those overloads ask
' IsLengthCheckNo whether the item is shown under the three rule flags and whether a zero
' measurement is acceptable. Each method then adds its own overrides, such as forcing NG for
' zero-added summaries or blanking the item for single-unit systems. The flags are read on every
' call, so they must be set before the checks run.
Imports Midarel.CollectionHelper
Imports Midarel.Entity
Imports Midarel.St.Calculater.Result
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Connects.Rules.FSUnit
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Utility

Namespace Calculater

    ''' <summary>
    ''' The item number passed to CheckPiping should match the .No written to the result, because
    ''' that number decides both whether the verdict is displayed and whether zero is accepted.
    ''' </summary>
    Public Class SpecChecker

        ''' <summary>配管ルールチェック</summary>
        ''' <returns></returns>
        ''' <value></value>
        ''' <remarks>Ｙ限界超え</remarks>
        Public Property PipingRuleCheck As Boolean = True

        ''' <summary>室外間も最大長さ（鉄骨五期で導入された配管長さ超え）</summary>
        ''' <returns></returns>
        ''' <value></value>
        ''' <remarks>六期ルール</remarks>
        Public Property OutdoorPipeLengthCheck As Boolean = True

        ''' <summary>室外間も最大長さ（室内機間有制限が導入された配管長さ超え）</summary>
        ''' <returns></returns>
        ''' <value></value>
        ''' <remarks>室内機間有制限ルール</remarks>
        Public Property IndoorPipeDiffCheck As Boolean = True

        ''' <summary>メーカー情報管理クラス</summary>
        Private _vendorManager As New Manager.VendorInformationManager()

#Region "配管長さで使われているNo判定"

        ''' <summary>長さチェック対象となるNo判定</summary>
        ''' <param name="row"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsLengthCheckNo(ByVal row As Integer, ByRef allowableZero As Boolean) As Boolean
            ' allowableZero is reset first so the caller always gets a defined value; only the
            ' Case Else branch for items outside 13–22 sets it to True.
            allowableZero = False
            ' The returned Boolean decides whether CheckPiping exposes its verdict as
            ' displayResult. Items 13, 14, 15 and 22 show whenever any of the three rule flags is
            ' on, and the other listed items are each tied to a single flag.
            Select Case row
                Case 13, 14, 15, 22
                    '判定対象のNo
                    Return PipingRuleCheck Or OutdoorPipeLengthCheck Or IndoorPipeDiffCheck
                ' Items 16, 17, 19 and 20 follow OutdoorPipeLengthCheck alone, so turning it off
                ' hides them while 13–15 and 22 can still show through the other flags.
                Case 16, 17, 19, 20
                    '判定対象のNo
                    Return OutdoorPipeLengthCheck
                Case 21
                    '判定対象のNo
                    Return IndoorPipeDiffCheck
                ' Items 28, 29 and 30 are matched here before Case Else, so they do not get the
                ' zero allowance that other items above 22 receive.
                Case 18, 28, 29, 30
                    '判定対象のNo
                    Return PipingRuleCheck
                ' Every number from 13 through 22 is listed above, so this branch serves items
                ' such as 23 to 27 and 31 to 35. These are always displayed and accept a zero
                ' measurement; for example, item 25 returns True with allowableZero True.
                Case Else
                    If row < 13 OrElse row > 22 Then
                        '13-22以外（25、26、27、31、32、33、34、35）
                        allowableZero = True
                        Return True
                    End If
                    Return False
            End Select
        End Function

#End Region

        ''' <summary>配管仕様のチェック</summary>
        ''' <remarks></remarks>
        Private Function CheckPiping(ByVal no As Integer, ByVal spec As Double, ByVal value As Double,
                                     ByRef displayResult As Integer) As Integer
            ' Single-limit overload. The sign of spec picks the direction: a positive spec is an
            ' upper limit and a negative spec is a lower limit. A zero spec matches neither side,
            ' so only a zero value with the allowance can pass.
            Dim allowZero As Boolean = False
            Dim isLengthNo As Boolean = IsLengthCheckNo(no, allowZero)
            Dim result As Integer = CheckResult.NONE

            ' Traces: spec 100 with value 80 is OK, and spec 100 with value 120 is NG. Spec -5
            ' with value -3 is OK because -5 <= -3. Spec 100 with value 0 is NG for item 13, which
            ' has no zero allowance, but OK for item 25.
            If (spec > 0 AndAlso spec >= value) OrElse (spec < 0 AndAlso spec <= value) Then
                If value <> 0 Then
                    result = CheckResult.OK
                Else
                    'valueが0の時はチェックがいらない
                    result = If(allowZero, CheckResult.OK, CheckResult.NG)
                End If

            Else
                'valueが0の時はチェックがいらない
                result = If(value = 0, If(allowZero, CheckResult.OK, CheckResult.NG), CheckResult.NG)
            End If

            ' The raw verdict is always returned for the caller's own logic, but displayResult is
            ' NONE for items whose rule flag is off. Callers therefore test displayResult to know
            ' whether the item is active.
            displayResult = If(isLengthNo, result, CheckResult.NONE)
            Return result
        End Function

        ''' <summary>配管仕様のチェック</summary>
        ''' <remarks></remarks>
        Private Function CheckPiping(ByVal no As Integer, ByVal range As Range, ByVal value As Double,
                                     ByRef displayResult As Integer) As Integer
            ' Min/max overload. The bounds test is left entirely to Range.Within, and only a zero
            ' value outside the range gets special handling, with the same allowance as the
            ' single-limit overload.
            Dim allowZero As Boolean = False
            Dim isLengthNo As Boolean = IsLengthCheckNo(no, allowZero)
            Dim result As Integer = CheckResult.NONE
            If range.Within(value) Then
                result = CheckResult.OK
            Else
                'valueが0の時はチェックがいらない
                result = If(value = 0, If(allowZero, CheckResult.OK, CheckResult.NG), CheckResult.NG)
            End If
            ' Same display gating as the single-limit overload, so an NG for an item whose flag is
            ' off still reaches the caller through the return value.
            displayResult = If(isLengthNo, result, CheckResult.NONE)
            Return result
        End Function

        ''' <summary>5. 出荷冷媒量[kg]</summary>
        Public Function AdditionalRefrigerant(ByVal outdoorDetail As OutdoorDetails) As ResultEntity
            ' Starts at NONE and changes only when a positive maximum exists; a maximum of zero or
            ' less leaves the item unjudged and with no determination.
            Dim result As CheckResult = CheckResult.NONE
            Dim maxValue = outdoorDetail.MaximumAdditionalRefrigerant
            If maxValue > 0 Then
                ' Example: a maximum of 10 with 12 added gives NG plus the indoor pipe rule
                ' determination, while 10 or less gives OK.
                result = If(outdoorDetail.AdditionalRefrigerant <= maxValue, CheckResult.OK, CheckResult.NG)
            End If

            ' This item does not go through CheckPiping, so the rule flags never hide it, and the
            ' display and value results are always identical.
            Return New ResultEntity.Builder With {
                .No = 5,
                .MaxValue = maxValue,
                .Value = outdoorDetail.AdditionalRefrigerant,
                .DisplayResult = result,
                .ValueResult = result,
                .Determinated = If(result = CheckResult.NG, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE, DeterminateItem.None)
            }.Build()
        End Function

        ''' <summary>12. 室外接続可能容量（HWM適用機種）</summary>
        ''' <param name="rateIncludingHwm"></param>
        ''' <param name="rateExcludingHwm"></param>
        ''' <param name="min"></param>
        ''' <param name="max"></param>
        Public Function OutdoorCapacityRate(ByVal rateIncludingHwm As Integer, ByVal rateExcludingHwm As Integer,
                                      ByVal min As Integer, ByVal max As Integer) As ResultEntity
            ' The NG starting value is always replaced by the branch below; only the determination
            ' keeps its starting value when the check passes.
            Dim result = CheckResult.NG
            Dim determinated = DeterminateItem.None
            ' The upper limit is tested against the rate including HWM and the lower limit against
            ' the rate excluding it. With min 50 and max 130, an including rate of 135 fails, and
            ' including 120 with excluding 45 also fails, while 120 and 60 pass.
            If rateIncludingHwm > max OrElse rateExcludingHwm < min Then
                result = CheckResult.NG
                determinated = DeterminateItem.ERROR_CAPACITY_RANGE
            Else
                result = CheckResult.OK
            End If

            ' Shown unconditionally, since no rule flag applies to this item.
            Dim displayResult = result

            ' Only the rate including HWM is reported as Value, even when the failure came from
            ' the excluding rate falling below min.
            Return New ResultEntity.Builder With {
                .No = 12,
                .MinValue = min,
                .MaxValue = max,
                .Value = rateIncludingHwm,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[13]室内-室外間配管総相当長さ</summary>
        ''' <param name="spec"></param>
        ''' <param name="totalActualPipeLength"></param>
        ''' <param name="groupLengthZero"></param>
        Public Function ActualPipeTotalExtension(ByVal spec As Double, totalActualPipeLength As SummaryValueEntity, groupLengthZero As Boolean) As ResultEntity
            ' displayResult is filled by CheckPiping through ByRef and stays NONE when none of the
            ' three rule flags is on.
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckPiping(13, spec, totalActualPipeLength.Value, displayResult)

            Dim determinated = DeterminateItem.None
            ' A summary flagged IsZeroAdded forces NG even when the total is within spec, but only
            ' while the item is displayed. groupLengthZero then chooses between the header-setting
            ' and per-indoor determinations.
            If displayResult <> CheckResult.NONE AndAlso totalActualPipeLength.IsZeroAdded Then
                result = CheckResult.NG
                displayResult = result
                determinated = If(groupLengthZero, DeterminateItem.HEADER_PIPE_SETTING_NOTHING, DeterminateItem.ERROR_ACTUAL_PIPE_PER_INDOOR)
            ElseIf result = CheckResult.NG Then
                ' A real zero total is reported as missing input rather than as a rule breach,
                ' because item 13 has no zero allowance and CheckPiping returns NG for it.
                determinated = If(totalActualPipeLength.Value = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            End If

            Return New ResultEntity.Builder With {
                .No = 13,
                .MaxValue = spec,
                .Value = totalActualPipeLength.Value,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[14]最大相当長さ</summary>
        ''' <param name="spec"></param>
        ''' <param name="maxEquivalentPipeLength"></param>
        Public Function EquivalentPipeMaxLength(ByVal spec As Double, ByVal unitType As UnitTypes, ByVal horsePower As Double, maxEquivalentPipeLength As SummaryValueEntity) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' Same flow as item 13, except that a zero-added summary always gets the per-indoor
            ' determination.
            Dim result As Integer = CheckPiping(14, spec, maxEquivalentPipeLength.Value, displayResult)

            Dim determinated = DeterminateItem.None
            If displayResult <> CheckResult.NONE AndAlso maxEquivalentPipeLength.IsZeroAdded Then
                result = CheckResult.NG
                displayResult = result
                determinated = DeterminateItem.ERROR_ACTUAL_PIPE_PER_INDOOR
            ElseIf result = CheckResult.NG Then
                determinated = If(maxEquivalentPipeLength.Value = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            ElseIf result = CheckResult.OK Then
                ' On OK, a new AllowableManager is asked whether the unit type and horsepower fall
                ' within its contact range. A match turns the passing item into
                ' CONFIRM_LARGE_PIPING while ValueResult stays OK.
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If
            End If

            Return New ResultEntity.Builder With {
                .No = 14,
                .MaxValue = spec,
                .Value = maxEquivalentPipeLength.Value,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function


        ''' <summary>[15]最大実長</summary>
        ''' <param name="minSpec"></param>
        ''' <param name="max"></param>
        ''' <param name="unitType"></param>
        ''' <param name="horsePower"></param>
        ''' <param name="maxActualPipeLength"></param>
        Public Function ActualPipeMaxLength(ByVal minSpec As Maybe(Of Tuple(Of Double, Double)), ByVal max As Double, ByVal unitType As UnitTypes, ByVal horsePower As Double, maxActualPipeLength As SummaryValueEntity) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE

            Dim result As Integer

            ' When minSpec holds a tuple, only Item1 is used as the lower bound and the Range
            ' overload checks between it and max; Item2 is never read. With no minimum, max acts
            ' as a plain upper limit.
            result = minSpec.Match(Function(min) CheckPiping(15, New Range(min.Item1, max), maxActualPipeLength.Value, displayResult),
                                   Function() CheckPiping(15, max, maxActualPipeLength.Value, displayResult))

            Dim determinated = DeterminateItem.None
            ' Same zero-added override as items 13 and 14, applied after the range or limit check
            ' and only while the item is displayed.
            If displayResult <> CheckResult.NONE AndAlso maxActualPipeLength.IsZeroAdded Then
                result = CheckResult.NG
                displayResult = result
                determinated = DeterminateItem.ERROR_ACTUAL_PIPE_PER_INDOOR
            ElseIf result = CheckResult.NG Then
                determinated = If(maxActualPipeLength.Value = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            ElseIf result = CheckResult.OK Then
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If

            End If

            ' MinValue falls back to 0 when there is no minimum, so 0 here can mean either no
            ' lower bound or a real zero bound.
            Return New ResultEntity.Builder With {
                .No = 15,
                .MinValue = minSpec.Map(Function(t) t.Item1).GetOr(0),
                .MaxValue = max,
                .Value = maxActualPipeLength.Value,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[16]主管相当長さ</summary>
        Public Function EquivalentMainPipeMaxLength(ByVal minSpec As Maybe(Of Tuple(Of Double, Double)), ByVal max As Double, ByVal unitType As UnitTypes, ByVal horsePower As Double, equivalentPipeLength As Double) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer

            ' Same min/max selection as item 15, but the length is a plain Double with no
            ' zero-added flag, so the measured value alone decides the verdict.
            result = minSpec.Match(Function(min) CheckPiping(16, New Range(min.Item1, max), equivalentPipeLength, displayResult),
                                       Function() CheckPiping(16, max, equivalentPipeLength, displayResult))

            Dim determinated = DeterminateItem.None
            ' Zero becomes NO_ENTRY, since item 16 gets no zero allowance; on OK the contact-range
            ' lookup may add CONFIRM_LARGE_PIPING.
            If result = CheckResult.NG Then
                determinated = If(equivalentPipeLength = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            ElseIf result = CheckResult.OK Then
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If

            End If

            Return New ResultEntity.Builder With {
                .No = 16,
                .MinValue = minSpec.Map(Function(t) t.Item1).GetOr(0),
                .MaxValue = max,
                .Value = equivalentPipeLength,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[17]主管実長</summary>
        Public Function ActualMainPipeLength(ByVal minSpec As Maybe(Of Double), ByVal max As Double, ByVal unitType As UnitTypes, ByVal horsePower As Double, ByVal actualPipeLength As Double) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' minSpec is a single Double here, so its value goes straight into Range as the lower
            ' bound.
            Dim result As Integer = minSpec.Match(Function(min) CheckPiping(17, New Range(min, max), actualPipeLength, displayResult),
                                       Function() CheckPiping(17, max, actualPipeLength, displayResult))

            Dim determinated = DeterminateItem.None
            If result = CheckResult.NG Then
                ' A failure with a lower bound present is reported as a range error rather than a
                ' rule breach, since the length may have been too short; a zero length still takes
                ' precedence as NO_ENTRY.
                determinated = If(actualPipeLength = 0, DeterminateItem.NO_ENTRY, If(minSpec.IsSome, DeterminateItem.ERROR_CAPACITY_RANGE, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE))
            ElseIf result = CheckResult.OK Then
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If

            End If

            ' Valid is False when max is 0, marking the item as not applicable whatever the
            ' verdict.
            Return New ResultEntity.Builder With {
                .No = 17,
                .MinValue = minSpec.GetOr(0),
                .MaxValue = max,
                .Value = actualPipeLength,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated,
                .Valid = Not max = 0
                            }.Build()
        End Function

        ''' <summary>[18]初期分岐部最大長さ</summary>
        ''' <param name="spec"></param>
        ''' <param name="maxTopLengthIndoorEquivalent"></param>
        ''' <param name="indoorConnectedAtFirst">室内が１番目に接続</param>
        Public Function FirstDivergencePipeMaxLength(ByVal spec As Double, maxTopLengthIndoorEquivalent As SummaryValueEntity, indoorConnectedAtFirst As Boolean) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' Item 18 is displayed only while PipingRuleCheck is on and has no zero allowance.
            Dim result As Integer = CheckPiping(18, spec, maxTopLengthIndoorEquivalent.Value, displayResult) '最長合計管相当長さチェック

            Dim determinated = DeterminateItem.None
            ' When an indoor unit is the first connection, the whole item is blanked to NONE,
            ' which overrides both the verdict and the zero-added rule.
            If indoorConnectedAtFirst Then
                result = CheckResult.NONE
                displayResult = result
            ElseIf displayResult <> CheckResult.NONE AndAlso maxTopLengthIndoorEquivalent.IsZeroAdded Then
                result = CheckResult.NG
                displayResult = result
                determinated = DeterminateItem.ERROR_ACTUAL_PIPE_PER_INDOOR
            ElseIf result = CheckResult.NG Then
                determinated = If(maxTopLengthIndoorEquivalent.Value = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            End If

            ' A NONE result reports an empty nullable Value instead of the measured length, so the
            ' blanked case shows no number.
            Return New ResultEntity.Builder With {
                .No = 18,
                .MaxValue = spec,
                .Value = If(result <> CheckResult.NONE, maxTopLengthIndoorEquivalent.Value, New Double?()),
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>19.リファレンスチャート参照（室外間の実長さの最大値）ポート配管対応の最大実長</summary>
        ''' <param name="spec">室外間最大長さ</param>
        ''' <param name="maxActualLengthOutdoor">最長実長さ</param>
        Public Function OutdoorBetweenPipeMaxLength(spec As Double, maxActualLengthOutdoor As SummaryValueEntity, unitCount As Integer) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' Item 19 is displayed only while OutdoorPipeLengthCheck is on, and a zero measured
            ' length is NG from CheckPiping.
            Dim result As Integer = CheckPiping(19, spec, maxActualLengthOutdoor.Value, displayResult)

            ' Branch order matters. A zero spec blanks the item first, then a zero-added summary
            ' forces NG, and only after that does a single outdoor unit blank it, so a zero-added
            ' summary still fails with one unit.
            Dim determinated = DeterminateItem.None
            '室外間の配管なしの場合は、エラー判定しない
            If spec = 0 Then
                result = CheckResult.NONE
                displayResult = result
            ElseIf displayResult <> CheckResult.NONE AndAlso maxActualLengthOutdoor.IsZeroAdded Then
                result = CheckResult.NG
                displayResult = result
                determinated = DeterminateItem.ERROR_ACTUAL_PIPE_PER_INDOOR
            ElseIf unitCount = 1 Then
                result = CheckResult.NONE
                displayResult = result
                determinated = DeterminateItem.NONE
            ElseIf result = CheckResult.NG Then
                determinated = If(maxActualLengthOutdoor.Value = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
            End If

            Return New ResultEntity.Builder With {
                .No = 19,
                .MaxValue = spec,
                .Value = maxActualLengthOutdoor.Value,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[20]室外連絡配管の総実長</summary>
        Public Function OutdoorConnectPipeTotalLength(ByVal spec As Double, ByVal largeLengthOutdoor As Double, unitCount As Integer) As ResultEntity

            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckResult.NONE
            Dim determinated = DeterminateItem.None

            ' A single outdoor unit has no connecting pipe between outdoor units, so the check is
            ' skipped and both results stay NONE.
            If unitCount = 1 Then
                result = CheckResult.NONE
                displayResult = result
            Else
                ' Otherwise the total is checked against spec as an upper limit; a zero total has
                ' no allowance here and shows up as NO_ENTRY.
                result = CheckPiping(20, spec, largeLengthOutdoor, displayResult)
                If result = CheckResult.NG Then
                    determinated = If(largeLengthOutdoor = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
                End If
            End If

            Return New ResultEntity.Builder With {
                .No = 20,
                .MaxValue = spec,
                .Value = largeLengthOutdoor,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[21]室内連絡配管の実長</summary>
        Public Function IndoorConnectPipeLengthReal(ByVal spec As Double, ByVal maxJointLengthIndoor As Double, onlyMultiportConnected As Boolean, indoorOneByOne As Boolean) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer
            Dim determinated = DeterminateItem.None
            ' The indoor connecting length is checked only when neither flag is set. When only
            ' multiport connections exist or indoor units are connected one by one, the item is
            ' forced to OK and displayed even if IndoorPipeDiffCheck is off.
            If Not onlyMultiportConnected AndAlso Not indoorOneByOne Then
                result = CheckPiping(21, spec, maxJointLengthIndoor, displayResult)
                If result = CheckResult.NG Then
                    determinated = If(maxJointLengthIndoor = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
                End If
            Else
                result = CheckResult.OK
                displayResult = result
            End If
            Return New ResultEntity.Builder With {
                .No = 21,
                .MaxValue = spec,
                .Value = maxJointLengthIndoor,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[22]接続分岐管（Y/T）の最大長さ</summary>
        ''' <param name="spec"></param>
        ''' <param name="maxLengthJoint">ジョイント部の長さ</param>
        Public Function DivergenceMaxLength(ByVal spec As Double, ByVal maxLengthJoint As Double, jointCount As Integer) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckResult.NONE
            Dim determinated = DeterminateItem.None

            ' With fewer than two joints there is no span between joints to measure, so the item
            ' stays NONE.
            If jointCount < 2 Then
                result = CheckResult.NONE
                displayResult = result
            Else
                ' Item 22 is displayed whenever any of the three rule flags is on, and a zero
                ' joint length becomes NG and then NO_ENTRY.
                result = CheckPiping(22, spec, maxLengthJoint, displayResult)
                If result = CheckResult.NG Then
                    determinated = If(maxLengthJoint = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE)
                End If
            End If

            Return New ResultEntity.Builder With {
                .No = 22,
                .MaxValue = spec,
                .Value = maxLengthJoint,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[23]室内-室外間最大ヘッド差</summary>
        ''' <param name="spec">室内-室外間最大ヘッド差(m)</param>
        ''' <param name="maxHeightIndoor">最長実長ヘッド差</param>
        ''' <param name="position">ユニットの場所</param>
        Public Function OutInBetweenHead(ByVal spec As Double, ByVal unitType As UnitTypes, ByVal horsePower As Double, ByVal maxHeightIndoor As Double,
                                      ByVal position As UnitPosition) As ResultEntity
            '(同一高さ及び室"外Ａユニットが上になる設置の場合は、ヘッド差－とする）
            Dim height As Double = maxHeightIndoor
            Dim displayResult As Integer = CheckResult.NONE

            ' Only the magnitude of the head difference is compared, because a negative value
            ' marks the outdoor unit as the higher one. Example: height -30 with spec 50 checks 30
            ' and passes; item 23 is always displayed and a zero height counts as OK.
            Dim result As Integer = CheckPiping(23, spec, Math.Abs(height), displayResult) '－のヘッド長さが正確にチェックしない
            Dim determinated = DeterminateItem.None
            If result = CheckResult.NG Then
                determinated = DeterminateItem.ERROR_OF_INDORR_PIPE_RULE
            ElseIf result = CheckResult.OK Then
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If

            End If

            ' Value also reports the magnitude, so the sign of the head difference does not appear
            ' in the result.
            Return New ResultEntity.Builder With {
                .No = 23,
                .MaxValue = spec,
                .Value = Math.Abs(height),
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[24]室内間最大ヘッド差</summary>
        ''' <param name="spec">室内間最大ヘッド差</param>
        ''' <remarks></remarks>
        Public Function IndoorBetweenHead(ByVal spec As Double, ByVal unitType As UnitTypes, horsePower As Double, difference As Double) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' The difference is compared as given, without taking its absolute value; item 24 is
            ' always displayed and a zero difference counts as OK.
            Dim result As Integer = CheckPiping(24, spec, difference, displayResult)

            Dim determinated = DeterminateItem.None
            If result = CheckResult.NG Then
                determinated = DeterminateItem.ERROR_OF_INDORR_PIPE_RULE
            ElseIf result = CheckResult.OK Then
                Dim allowable = New Manager.AllowableManager()
                If allowable.WithinRangeOfContactAgent(unitType, horsePower) Then
                    determinated = DeterminateItem.CONFIRM_LARGE_PIPING
                End If
            End If

            Return New ResultEntity.Builder With {
                .No = 24,
                .MaxValue = spec,
                .Value = difference,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[25]室外間ヘッド差[m]</summary>
        ''' <param name="spec"></param>
        ''' <param name="difference"></param>
        Public Function OutdoorBetweenHead(ByVal spec As Double, ByVal difference As Double) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            ' Item 25 is always displayed and accepts zero, so a zero outdoor head difference
            ' passes.
            Dim result As Integer = CheckPiping(25, spec, difference, displayResult)
            Dim determinated = If(result = CheckResult.NG, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE, DeterminateItem.None)
            Return New ResultEntity.Builder With {
                .No = 25,
                .MaxValue = spec,
                .Value = difference,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[26]室内機主側設定</summary>
        ''' <param name="indoorParentCheck"></param>
        Public Function IndoorParentSetting(indoorParentCheck As Boolean) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim determinated = DeterminateItem.None

            ' No measurement is involved; the Boolean maps straight to OK or NG, and both result
            ' fields carry the same value.
            If indoorParentCheck Then
                displayResult = CheckResult.OK
            Else
                displayResult = CheckResult.NG
                determinated = DeterminateItem.INDOOR_PARENT_NOT_SELECTED
            End If

            Return New ResultEntity.Builder With {
                .No = 26,
                .DisplayResult = displayResult,
                .ValueResult = displayResult,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[27]分離補正容量</summary>
        ''' <param name="outdoorDetail">選択中のアウトドア機種</param>
        Public Function IndoorCorrectionCapacity(outdoorDetail As OutdoorDetails, isLoadShare As Boolean) As ResultEntity
            ' CheckDivideCapacity runs before the branch, even when load sharing makes its answer
            ' irrelevant.
            Dim isDevide As Boolean = outdoorDetail.CheckDivideCapacity()
            Dim displayResult As Integer = CheckResult.NONE
            Dim determinated = DeterminateItem.None

            ' Load sharing takes precedence: the item is OK but carries the center-mode preference
            ' as its determination. Otherwise the divide-capacity check chooses between OK and a
            ' setting error.
            If isLoadShare Then
                displayResult = CheckResult.OK
                determinated = DeterminateItem.PREFER_CENTER_MODE
            ElseIf isDevide Then
                displayResult = CheckResult.OK
            Else
                displayResult = CheckResult.NG
                determinated = DeterminateItem.SETTING_DIVIDE_CAPACITY
            End If

            Return New ResultEntity.Builder With {
                .No = 27,
                .DisplayResult = displayResult,
                .ValueResult = displayResult,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[28]FSユニットと室内機間管最大実長さ</summary>
        Public Function MaxActualLengthBetweenFSUnitAndIndoor(min As Double, max As Double, oldModelLengths As IEnumerable(Of Double), method As FSUnitConnectingMethod) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckResult.NONE
            Dim actualLength = 0.0
            ' Only the Direct and Mixture connection methods check these lengths. For other
            ' methods the result stays NONE, but the largest length is still reported below.
            If method = FSUnitConnectingMethod.Direct OrElse method = FSUnitConnectingMethod.Mixture Then
                ' Each length is checked against the range in turn, and the loop stops at the
                ' first non-OK verdict, leaving actualLength at the failing length. Example: with
                ' lengths 10, 45, 5 and 45 outside the range, the loop stops at 45 and 45 is
                ' reported.
                For Each length In oldModelLengths
                    actualLength = length
                    result = CheckPiping(28, New Range(min, max), actualLength, displayResult)
                    If result <> CheckResult.OK Then
                        Exit For
                    End If
                Next
            End If
            Dim determinated = DeterminateItem.None
            If result = CheckResult.NG Then
                ' A zero failing length becomes NO_ENTRY; any other failure is a range error.
                determinated = If(actualLength = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_CAPACITY_RANGE)
            Else
                ' When nothing failed, actualLength is raised to the largest length seen; with no
                ' lengths at all it stays 0.
                For Each length In oldModelLengths
                    actualLength = Math.Max(actualLength, length)
                Next
            End If

            ' Limits are shown only when at least one length exists; an empty sequence reports 0
            ' for both.
            Return New ResultEntity.Builder With {
                .No = 28,
                .MinValue = If(oldModelLengths.Any(), min, 0),
                .MaxValue = If(oldModelLengths.Any(), max, 0),
                .Value = actualLength,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>最大実長[29]FSユニットのグループ内最大実長さ</summary>
        Public Function MaxEquivalentLengthInGroupOfTheFSUnit(min As Double, max As Double, lengths As IEnumerable(Of Double), method As FSUnitConnectingMethod) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckResult.NONE
            Dim actualLength = 0.0
            ' Same loop as item 28, but run for the Group and Mixture methods over the lengths
            ' within each group.
            If method = FSUnitConnectingMethod.Group OrElse method = FSUnitConnectingMethod.Mixture Then
                For Each length In lengths
                    actualLength = length
                    result = CheckPiping(29, New Range(min, max), actualLength, displayResult)
                    If result <> CheckResult.OK Then
                        Exit For
                    End If
                Next
            End If

            Dim determinated = DeterminateItem.None
            ' Zero as the failing length gives NO_ENTRY, and any other failure gives a range
            ' error; without a failure the largest length is reported.
            If result = CheckResult.NG Then
                determinated = If(actualLength = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_CAPACITY_RANGE)
            Else
                For Each length In lengths
                    actualLength = Math.Max(actualLength, length)
                Next
            End If

            Return New ResultEntity.Builder With {
                .No = 29,
                .MinValue = If(lengths.Any(), min, 0),
                .MaxValue = If(lengths.Any(), max, 0),
                .Value = actualLength,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[30]FSユニット室内配管間の最大実長さ</summary>
        Public Function MaxActualLengthBetweenFsUnitAndWired(min As Double, max As Double, lengths As IEnumerable(Of Double), method As FSUnitConnectingMethod, withIndividual As Boolean, withoutHeader As Boolean, headerMultiplexed As Boolean) As ResultEntity
            Dim displayResult As Integer = CheckResult.NONE
            Dim result As Integer = CheckResult.NONE
            Dim actualLength = 0.0
            ' determinated is declared as Integer and receives DeterminateItem values directly.
            Dim determinated = 0
            ' Only the Group and Mixture methods are checked; for any other method result stays
            ' NONE and no header checks run.
            If method = FSUnitConnectingMethod.Group OrElse method = FSUnitConnectingMethod.Mixture Then
                For Each length In lengths
                    actualLength = length
                    result = CheckPiping(30, New Range(min, max), actualLength, displayResult)
                    If result <> CheckResult.OK Then
                        Exit For
                    End If
                Next

                ' The header checks run only when every length passed or there were none. They
                ' also require PipingRuleCheck to be on, which is what IsLengthCheckNo returns for
                ' item 30.
                If result = CheckResult.NG Then
                    determinated = If(actualLength = 0, DeterminateItem.NO_ENTRY, DeterminateItem.ERROR_CAPACITY_RANGE)
                Else
                    '個別接続または複数ヘッダー接続でヘッダーが見つかっていない場合
                    If IsLengthCheckNo(30, Nothing) Then
                        ' The header conditions are tested in a fixed order: a missing header
                        ' outranks individual connection, which outranks multiplexed headers. Only
                        ' the first match sets NG and its determination.
                        If withoutHeader Then
                            result = CheckResult.NG
                            displayResult = If(result = CheckResult.NONE, CheckResult.NONE, CheckResult.NG)
                            determinated = DeterminateItem.NOT_SELECT_FSUNIT_HEADER
                        ElseIf withIndividual Then
                            result = CheckResult.NG
                            displayResult = If(result = CheckResult.NONE, CheckResult.NONE, CheckResult.NG)
                            determinated = DeterminateItem.NO_FSUNIT_HEADER
                        ElseIf headerMultiplexed Then
                            result = CheckResult.NG
                            displayResult = If(result = CheckResult.NONE, CheckResult.NONE, CheckResult.NG)
                            determinated = DeterminateItem.HEADER_MULTIPLEXED
                        End If
                    End If
                End If
            End If

            ' The largest length is reported unless the item is NG. A header failure also sets NG,
            ' so in that case Value keeps the last length checked in the loop.
            If result <> CheckResult.NG Then
                For Each length In lengths
                    actualLength = Math.Max(actualLength, length)
                Next
            End If

            ' Unlike items 28 and 29, the limits are reported even when there are no lengths.
            Return New ResultEntity.Builder With {
                .No = 30,
                .MinValue = min,
                .MaxValue = max,
                .Value = actualLength,
                .DisplayResult = displayResult,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[31]同一FSユニット内の各室内間の高低差</summary>
        Public Function HeightDiffBetweenIndoorsInSameFSUnit(ByVal oldModelSpec As Maybe(Of Double), ByVal oldModelHeightDiff As Double, ByVal newModelSpec As Maybe(Of Double), ByVal newModelHeightDiff As Double, method As FSUnitConnectingMethod, settings As Settings) As ResultEntity
            ' All four results start at 0 and stay there for a model whose spec is absent, or when
            ' the method is neither Group nor Mixture.
            Dim oldModelDisplayResult = 0
            Dim oldModelResult = 0
            Dim newModelDisplayResult = 0
            Dim newModelResult = 0
            If method = FSUnitConnectingMethod.Group OrElse method = FSUnitConnectingMethod.Mixture Then
                ' Each model is checked only if its own spec exists, using the absolute height;
                ' item 31 is always displayed and accepts zero.
                oldModelSpec.Match(
                    Sub(spec)
                        oldModelResult = CheckPiping(31, spec, Math.Abs(oldModelHeightDiff), oldModelDisplayResult)
                    End Sub,
                    Maybe.EmptyAction)
                newModelSpec.Match(
                    Sub(spec)
                        newModelResult = CheckPiping(31, spec, Math.Abs(newModelHeightDiff), newModelDisplayResult)
                    End Sub,
                    Maybe.EmptyAction)
            End If

            ' Either model failing makes the combined result NG; otherwise the larger numeric
            ' CheckResult of the two is used. The display result is combined the same way.
            Dim valueResult = If(oldModelResult = CheckResult.NG OrElse newModelResult = CheckResult.NG, CheckResult.NG, Math.Max(oldModelResult, newModelResult))
            Dim displayResult = If(oldModelDisplayResult = CheckResult.NG OrElse newModelDisplayResult = CheckResult.NG, CheckResult.NG, Math.Max(oldModelDisplayResult, newModelDisplayResult))

            Dim determinated = If(valueResult = CheckResult.NG, DeterminateItem.ERROR_OF_INDORR_PIPE_RULE, DeterminateItem.None)

            ' key builds a composite-format placeholder; with a decimal-digit setting of 2, key(0)
            ' gives {0:f2}, so values follow the view's decimal setting.
            Dim key = Function(n As Integer) "{" & n & ":f" & settings.OptionSetting.View.DecimalDigit & "}"
            Dim text As String
            ' Both heights are shown as old / new when a new-model spec exists, otherwise only the
            ' old-model height. With 2 digits, -3 and 1.5 become 3.00 / 1.50.
            If newModelSpec.IsSome Then
                text = String.Format(key(0) + " / " + key(1), Math.Abs(oldModelHeightDiff), Math.Abs(newModelHeightDiff))
            Else
                text = String.Format(key(0), Math.Abs(oldModelHeightDiff))
            End If

            ' MinValue carries the new-model spec and MaxValue the old-model spec, each 0 when
            ' absent.
            Return New ResultEntity.Builder With {
                .No = 31,
                .MinValue = newModelSpec.GetOr(0),
                .MaxValue = oldModelSpec.GetOr(0),
                .TextValue = text,
                .DisplayResult = displayResult,
                .ValueResult = valueResult,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[32]高暖房モード設定</summary>
        Public Function UseHighHeatingMode(detail As OutdoorDetails, ByVal vendorName As String) As ResultEntity
            ' Vendor information decides whether this item is valid at all, while the outdoor
            ' detail only chooses between OK and NONE, so an unused mode is never NG.
            Dim vendorInfo = _vendorManager.GetInformation(vendorName)
            Dim result = CType(If(detail.UseHighHeatingMode, CheckResult.OK, CheckResult.NONE), CheckResult)

            Return New ResultEntity.Builder With {
                .No = 32,
                .DisplayResult = result,
                .ValueResult = result,
                .Valid = vendorInfo.UseHighHeatingMode
            }.Build()
        End Function

        ''' <summary>[33]TCC伝送の許容数量</summary>
        Public Function OverLimitOfOneLantaliaLink(detail As OutdoorDetails, settings As Settings) As ResultEntity
            ' The integrity check signals a violation by throwing OutdoorCountViolationException,
            ' so reaching the end of the Try means OK; any other exception type goes on to the
            ' caller.
            Dim result = CheckResult.OK
            Dim determinated = DeterminateItem.None
            Try
                IntegrityChecker.CheckOutdoorOfWiringSystem(detail, settings)
            Catch ex As OutdoorCountViolationException
                result = CheckResult.NG
                determinated = DeterminateItem.OverLimitOfOneLantaliaLink
            End Try

            Return New ResultEntity.Builder With {
                .No = 33,
                .DisplayResult = result,
                .ValueResult = result,
                .Determinated = determinated
            }.Build()
        End Function

        ''' <summary>[34]1冷媒配管(A2～A3)</summary>
        Public Function ActualLengthOneBranchMultiPortFSUnit(detail As OutdoorDetails, spec As Maybe(Of Double), settings As Settings, equipment As EquipmentEntity) As ResultEntity
            ' The port pipe rule runs only when a spec exists; without one the item passes with 0.
            ' The spec's value itself is not given to the rule and appears only as MaxValue.
            Dim actualLengthOneBranchMultiPort =
                    spec.Match(Of Result(Of Double, Double))(
                        Function(value)
                            Dim rule = New FSUnitPortPipeRule(settings, equipment)
                            Return rule.Result(detail.No)
                        End Function,
                        Function() Result.Pass(0.0))
            ' Value shows the passing length on success and the failing length otherwise, so the
            ' number always belongs to the verdict.
            Dim judgement = If(actualLengthOneBranchMultiPort.IsPass, CheckResult.OK, CheckResult.NG)
            Dim lengthValue = If(actualLengthOneBranchMultiPort.IsPass, actualLengthOneBranchMultiPort.GetOr(0), actualLengthOneBranchMultiPort.GetFailOr(0))

            Return New ResultEntity.Builder With {
                .No = 34,
                .MaxValue = spec.GetOr(0),
                .Value = lengthValue,
                .DisplayResult = judgement,
                .ValueResult = judgement
            }.Build()
        End Function

        ''' <summary>[35]冷媒配管の総ポート長(A2～A9)</summary>
        Public Function ActualLengthTotalBranchMultiPortFSUnit(detail As OutdoorDetails, fourBranchSpec As Maybe(Of Double), sixBranchSpec As Maybe(Of Double), settings As Settings, equipment As EquipmentEntity) As ResultEntity
            ' Shared helper that, for a given spec and branch count, runs the total pipe rule when
            ' the spec exists, or passes with 0 when it does not.
            Dim calcuration As Func(Of Maybe(Of Double), Integer, Result(Of Double, Double)) =
                    Function(spec, branch)
                        Return spec.Match(Of Result(Of Double, Double))(
                            Function(value)
                                Dim rule = New FSUnitTotalPipeRule(settings, equipment)
                                Return rule.Result(detail.No, branch)
                            End Function,
                            Function() Result.Pass(0.0))
                    End Function

            ' The four-branch and six-branch totals are evaluated separately, and both must pass
            ' for OK; a missing spec counts as a pass for that branch.
            Dim totalPortLengthFour = calcuration.Invoke(fourBranchSpec, 4)
            Dim totalPortLengthSix = calcuration.Invoke(sixBranchSpec, 6)

            Dim judgement = If(totalPortLengthFour.IsPass AndAlso totalPortLengthSix.IsPass, CheckResult.OK, CheckResult.NG)

            ' Same placeholder builder as item 31, so both totals follow the view's decimal
            ' setting in the combined text.
            Dim key = Function(n As Integer) "{" & n & ":f" & settings.OptionSetting.View.DecimalDigit & "}"
            Dim portLength = Function(res As Result(Of Double, Double)) If(res.IsPass, res.GetOr(0), res.GetFailOr(0))
            Dim valueFourBranch = portLength(totalPortLengthFour)
            Dim valueSixBranch = portLength(totalPortLengthSix)

            ' MaxValue carries the four-branch spec and MinValue the six-branch spec, each 0 when
            ' absent; this item sets no determination.
            Return New ResultEntity.Builder With {
                .No = 35,
                .MaxValue = fourBranchSpec.GetOr(0),
                .MinValue = sixBranchSpec.GetOr(0),
                .TextValue = String.Format(key(0) + " / " + key(1), valueFourBranch, valueSixBranch),
                .DisplayResult = judgement,
                .ValueResult = judgement
            }.Build()
        End Function
    End Class
End Namespace
