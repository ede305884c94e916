' Validates a proposed change to the units on one outdoor unit and stops at the first rule broken,
' either by throwing a specific violation exception or by returning a failed result. The fresh-air
' and hot-water checks come in pairs. One method of each pair handles a horsepower change to a
' unit already connected, so it leaves out that unit's current values before adding the new ones.
' The other handles connecting new units and adds them on top of everything already connected.
' Each method checks unit support, then the count limit, then heights when pipe checks are on,
' then the horsepower share, using the shared helpers IsOutSideHeight and IsOverCapacityRate.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Connects
Imports Midarel.St.Connects.Rules.DxIF
Imports Midarel.St.Connects.Rules.CenterControl
Imports Midarel.Entity

Namespace Calculater
    ''' <summary>
    ''' 整合性が問題ないか確認するクラス。
    ''' </summary>
    Public Class IntegrityChecker
        ''' <summary>
        ''' 1つの配線系統にたいする室外機台数の最大値を表します。
        ''' </summary>
        Public Const WiringSystemOutdoorMax As Integer = 16

        ''' <summary>外気処理ユニットの高低差の制限（フレアの仕込み寸法は0.5）</summary>
        Private Const FreshAirHeightInterval As Double = 0.5
        ''' <summary>外気処理ユニットの接続可能率</summary>
        Private Const FreshAirConnectableRate As Integer = 30
        ''' <summary>外気処理ユニットの接続比率（連結セットを除く）</summary>
        Private Const FreshAirConnectableCount As Integer = 2
        ''' <summary>連結セットのために用意されている、外気処理ユニットの接続数</summary>
        Private Const AllFreshAirConnectableCount As Integer = 3

        ''' <summary>温水ユニットの接続可能率</summary>
        Public Const HotWaterConnectableRate As Integer = 50
        ''' <summary>温水ユニットの接続可能台数</summary>
        Public Const HotWaterConnectableCount As Integer = 2

        ''' <summary>
        ''' Private constructor: every member is Shared, so the class is only used through its type.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' 能力変更(室内機の容量を変更)した後の総合能力の整合性が問題ないか確認し、りよう範囲を外れている場合IntegrityViolationException例外をスローします。
        ''' </summary>
        ''' <param name="indoorNo">能力の変更を行う室内機番号</param>
        ''' <param name="afterHorsepower">馬力数の変更後の値</param>
        ''' <param name="heightFromOutdoor">室外機から室内機の高低差</param>
        ''' <param name="outdoor">能力の変更を行う室外機計算データ</param>
        ''' <param name="pipeRuleCheck">配管長チェックを行うかどうか</param>
        ''' <exception cref="UnitViolationException">対象の室外機に外気処理ユニットが接続できない場合</exception>
        ''' <exception cref="FreshAirCountViolationException">外気処理ユニットの台数が最大値を超える場合</exception>
        ''' <exception cref="FreshAirHeightViolationException">複数台の外気処理ユニットの高低差が最大落差を超える場合</exception>
        Public Shared Sub CheckChangeFreshAir(ByVal indoorNo As Integer, ByVal afterHorsepower As Double, ByVal heightFromOutdoor As Double, ByVal outdoor As OutdoorDetails, ByVal pipeRuleCheck As Boolean)
            'ユニットの能力チェック

            If Not outdoor.IsConnectableIndoorModel(ModelTypes.DX) Then
                ' Checked before anything else, so no counts or heights are worked out for an
                ' outdoor unit that cannot take DX indoor models.
                Throw New UnitViolationException()
            End If

            '現在の外気の能力、室内機現在の能力を取得
            Dim heightFromOutdoorOtherFreshAir As Double = 0.0, horsePowerOtherFreshAir As Double = 0.0, totalfreshAirHP As Double = 0.0, countFreshAir As Double = 0, supportHPCurrent As Double = 0.0

            '室内機の合算データ
            For i As Integer = 0 To outdoor.ConnectedIndoorNo.Count - 1
                ' The unit being changed only supplies its current horsepower to supportHPCurrent
                ' and is then skipped, so it is not counted among the other fresh-air units; the
                ' +1 in the checks below stands for it.
                If indoorNo = outdoor.ConnectedIndoorNo(i) Then
                    outdoor.TryGetConnectStatus(indoorNo, Nothing, supportHPCurrent)
                    Continue For
                End If

                ' Only connections for which TryGetConnectFreshAirHP returns True add to the
                ' fresh-air total and count; the height it writes back is left in
                ' heightFromOutdoorOtherFreshAir for the height check below.
                If outdoor.TryGetConnectFreshAirHP(outdoor.ConnectedIndoorNo(i), heightFromOutdoorOtherFreshAir, horsePowerOtherFreshAir) Then
                    totalfreshAirHP += horsePowerOtherFreshAir
                    countFreshAir += 1
                End If
            Next

            'スモールビルは外気処理ユニットがないので台数は３、Visionはフレアを使用することにより2台にて算出。
            Dim countLimit As Integer = If(outdoor.IndoorSelectionMode = IndoorSelectionMode.SmallBuilding, 3, 2)


            '接続台数オーバー
            If (countFreshAir + 1 > countLimit) Then
                ' Example: two other fresh-air units outside SmallBuilding mode give 2 + 1 = 3,
                ' which is over the limit of 2; in SmallBuilding mode the limit is 3, so the same
                ' case passes.
                Throw New FreshAirCountViolationException(outdoor.IndoorSelectionMode)
            End If

            '配管長チェック
            If pipeRuleCheck AndAlso countFreshAir + 1 = countLimit AndAlso IsOutSideHeight(heightFromOutdoorOtherFreshAir - heightFromOutdoor, FreshAirHeightInterval) Then
                ' Reached only when pipe checks are on and the change fills the last allowed slot;
                ' the height compared is the one last written in the loop, and a difference beyond
                ' ±0.5 m, such as 0.7, fails.
                Throw New FreshAirHeightViolationException()
            End If

            'スモールビルの場合はエラーとしない
            If (outdoor.IndoorSelectionMode <> IndoorSelectionMode.SmallBuilding) Then
                '能力オーバー
                If IsOverCapacityRate(totalfreshAirHP + afterHorsepower, outdoor.ConnectedTotalHp + afterHorsepower - supportHPCurrent, FreshAirConnectableRate) Then
                    ' The numerator is the other fresh-air horsepower plus the new value; the
                    ' denominator is the connected total with the unit's current horsepower
                    ' swapped for the new one. Example: total 20, current 2, new 4 and others 3
                    ' give 7 / 22 ≈ 31.8%, which is above 30%, so this throws.
                    Throw New FreshAirRateViolationException()
                End If
            End If

        End Sub

        ''' <summary>
        ''' 外気処理ユニットの接続チェック
        ''' </summary>
        ''' <param name="outdoor">外気処理ユニットの接続を行う室外機計算データ</param>
        ''' <param name="height1">一つの室外機から室内機の高低差</param>
        ''' <param name="height2">一つの室外機から外気処理ユニットの高低差</param>
        ''' <param name="freshAirTotalHP">外気処理ユニットの合計馬力</param>
        ''' <param name="freshAirTotalCount">外気処理ユニットの接続台数</param>
        ''' <param name="totalHp">室内機の能力合計</param>
        ''' <param name="pipeRuleCheck">配管長チェックを行うかどうか</param>
        ''' <exception cref="UnitViolationException">対象の室外機に外気処理ユニットが接続できない場合</exception>
        ''' <exception cref="FreshAirCountViolationException">外気処理ユニットの台数が最大値を超える場合</exception>
        ''' <exception cref="FreshAirHeightViolationException">複数台の外気処理ユニットの高低差が最大落差を超える場合</exception>
        Public Shared Sub CheckFreshAirConnect(ByVal outdoor As OutdoorDetails, ByVal height1 As Double, ByVal height2 As Double, ByVal freshAirTotalHP As Double, ByVal freshAirTotalCount As Integer, ByVal totalHp As Double, ByVal pipeRuleCheck As Boolean)
            'ユニットの能力チェック

            If Not outdoor.IsConnectableIndoorModel(ModelTypes.DX) Then
                ' Same support check as CheckChangeFreshAir, done before any count or height work.
                Throw New UnitViolationException()
            End If

            'スモールビルは外気処理ユニットがないので台数は３、Visionはフレアを使用することにより2台にて算出。
            Dim countLimit As Integer = If(outdoor.IndoorSelectionMode = IndoorSelectionMode.SmallBuilding, 3, 2)

            'データチェック
            If freshAirTotalCount > countLimit Then
                ' Rejects a request whose new units alone are over the limit, before existing
                ' connections are scanned.
                Throw New FreshAirCountViolationException(outdoor.IndoorSelectionMode)
            End If

            '1台目の外気処理ユニットから室内機の高低差
            Dim heightFromOutdoorOtherFreshAir As Double, heightFromOutdoorOtherFreshAir1 As Double
            ' heightFromOutdoorOtherFreshAir1 keeps the height of the first existing fresh-air
            ' unit found, while heightFromOutdoorOtherFreshAir is overwritten by each call in the
            ' loop.
            Dim horsePowerOtherFreshAir1 As Double = 0.0, _
                totalfreshAirHP As Double = 0.0, _
                countFreshAir As Integer = 0

            '室外機に外接続している外気処理ユニットの情報
            For i As Integer = 0 To outdoor.ConnectedIndoorNo.Count - 1
                ' Every connection reported by TryGetConnectFreshAirHP adds its horsepower and
                ' count; unlike CheckChangeFreshAir no unit is left out, because all new units
                ' come in through the arguments.
                If outdoor.TryGetConnectFreshAirHP(outdoor.ConnectedIndoorNo(i), heightFromOutdoorOtherFreshAir, horsePowerOtherFreshAir1) Then
                    totalfreshAirHP += horsePowerOtherFreshAir1
                    ' Only the first match sets the reference height, so later fresh-air units do
                    ' not replace it.
                    If countFreshAir = 0 Then
                        heightFromOutdoorOtherFreshAir1 = heightFromOutdoorOtherFreshAir
                    End If
                    countFreshAir += 1
                End If
            Next

            '外気処理ユニットが既に繋がってた場合
            If freshAirTotalCount + countFreshAir > countLimit Then
                ' Example: one new unit with two already connected, outside SmallBuilding mode,
                ' gives 1 + 2 = 3 > 2.
                Throw New FreshAirCountViolationException(outdoor.IndoorSelectionMode)
            End If
            'pipeRuleCheck検査
            If pipeRuleCheck Then
                ' When the new units alone fill the limit, height1 and height2 are compared only
                ' with each other. Otherwise height1 is compared with the first existing fresh-air
                ' unit. A single new unit with none connected skips the height check.
                If freshAirTotalCount = countLimit Then
                    '上のデバイスが2つの場合
                    If IsOutSideHeight(height1 - height2, FreshAirHeightInterval) Then
                        Throw New FreshAirHeightViolationException()
                    End If
                Else
                    If countFreshAir > 0 AndAlso IsOutSideHeight(height1 - heightFromOutdoorOtherFreshAir1, FreshAirHeightInterval) Then
                        Throw New FreshAirHeightViolationException()
                    End If
                End If
            End If

            'スモールビルの場合はエラーとしない
            If (outdoor.IndoorSelectionMode <> IndoorSelectionMode.SmallBuilding) Then
                '能力オーバー
                If (IsOverCapacityRate(totalfreshAirHP + freshAirTotalHP, outdoor.ConnectedTotalHp + totalHp, FreshAirConnectableRate)) Then
                    ' The share is existing plus new fresh-air horsepower over the connected total
                    ' plus totalHp; for example (3 + 4) / (20 + 4) ≈ 29.2%, which stays within
                    ' 30%.
                    Throw New FreshAirRateViolationException()
                End If
            End If

        End Sub

        ''' <summary>
        ''' 能力変更(室内機の容量を変更)した後の総合能力の整合性が問題ないか確認し、りよう範囲を外れている場合IntegrityViolationException例外をスローします。
        ''' </summary>
        ''' <param name="indoorNo">能力の変更を行う室内機番号</param>
        ''' <param name="afterHorsePower">馬力数の変更後の値</param>
        ''' <param name="heightFromOutdoor">室外機から室内機の高低差</param>
        ''' <param name="outdoor">能力の変更を行う室外機計算データ</param>
        ''' <param name="pipeRuleCheck">配管長チェックを行うかどうか</param>
        Public Shared Sub CheckChangeHotWater(ByVal indoorNo As Integer, ByVal afterHorsepower As Double, ByVal heightFromOutdoor As Double, ByVal outdoor As OutdoorDetails, ByVal pipeRuleCheck As Boolean)
            '温水ユニットが接続出来ない場合
            If Not outdoor.UnitType.IsSupportingHotWater() Then
                ' Hot-water support is decided by the outdoor unit type, not by connectable indoor
                ' models as in the fresh-air checks.
                Throw New HotWaterUnitViolationException()
            End If

            '現在繋がれている温水ユニット
            Dim hotWaterIndoors As IndoorDetails() = outdoor.ConnectedIndoorDetails.ToArray()

            '変更された後の温水ユニットの台数
            Dim hotWaterCountCalcured As Integer = hotWaterIndoors.Count(Function(indoor) indoor.No <> indoorNo AndAlso indoor.ModelType = ModelTypes.HotWater)

            '温水ユニットの容量を変更後に、温水ユニットの上限台数を超える場合
            If hotWaterCountCalcured + 1 > HotWaterConnectableCount Then
                ' hotWaterIndoors holds every connected indoor, so the count filters by model and
                ' leaves out indoorNo; the +1 is the unit being changed. Example: one other
                ' hot-water unit gives 2, which is allowed; two others give 3, which throws.
                Throw New HotWaterCountViolationException()
            End If

            ' Height checks run only when pipeRuleCheck is True; the count rule above applies
            ' either way.
            If pipeRuleCheck Then
                ' 室外機設置位置
                Dim otherLevels = hotWaterIndoors.Where(Function(indoor) indoor.No <> indoorNo).Select(Function(indoor) indoor.HeightDiff)
                ' The outdoor position comes from the heights of every other connected indoor, of
                ' any model, plus the changed unit's new height, and it selects the allowance that
                ' GetHeightInHwm returns below.
                Dim outdoorPosition As UnitPosition = otherLevels.Concat({heightFromOutdoor}).GetOutdoorUnitPosition()

                ' This compares against the other hot-water unit in the connected list. The
                ' allowed range comes from GetHeightHwmHwm for this outdoor unit type and
                ' horsepower.
                If hotWaterCountCalcured + 1 = HotWaterConnectableCount Then
                    '設置台数が2台の場合
                    If IsOutSideHeight(hotWaterIndoors.First(Function(indoor) indoor.No <> indoorNo AndAlso indoor.ModelType = ModelTypes.HotWater).HeightDiff - heightFromOutdoor, GetHeightHwmHwm(outdoor)) Then
                        ' First is sure to find a hot-water unit here, because the count above
                        ' proved that one exists other than indoorNo.
                        Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToHotWater, GetHeightHwmHwm(outdoor))
                    End If
                End If

                ' The new height must be within the allowance of both
                ' ConnectedMaxHeightDiffWithoutHWM and ConnectedMinHeightDiffWithoutHWM; the same
                ' allowance is computed again for the exception.
                If IsOutSideHeight(heightFromOutdoor - outdoor.ConnectedMaxHeightDiffWithoutHWM, GetHeightInHwm(outdoor, outdoorPosition)) Then
                    Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToStandard, GetHeightInHwm(outdoor, outdoorPosition))
                End If

                ' Example: max 2, min -3, allowance 10 and new height 8 give 8 - 2 = 6, which
                ' passes above, but 8 - (-3) = 11, which fails here.
                If IsOutSideHeight(heightFromOutdoor - outdoor.ConnectedMinHeightDiffWithoutHWM, GetHeightInHwm(outdoor, outdoorPosition)) Then
                    Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToStandard, GetHeightInHwm(outdoor, outdoorPosition))
                End If
            End If

            '現在の温水ユニットの能力
            Dim supportHPCurrent As Double = hotWaterIndoors.First(Function(indoor) indoor.No = indoorNo).HorsePower

            '現在の温水ユニット情報から（変更前）
            Dim totalhotWaterHP As Double = hotWaterIndoors.Where(Function(indoor) indoor.ModelType = ModelTypes.HotWater AndAlso indoor.No <> indoorNo).Sum(Function(indoor) indoor.HorsePower)
            ' supportHPCurrent comes from First on indoorNo, which throws
            ' InvalidOperationException if that unit is not connected. The denominator swaps its
            ' current horsepower for afterHorsepower: total 10, current 2 and new 3 give 11.
            Dim connectedTotalHp As Double = outdoor.ConnectedTotalHp + afterHorsepower - supportHPCurrent

            '接続可能総能力に対する温水能力比率
            If IsOverCapacityRate(totalhotWaterHP + afterHorsepower, connectedTotalHp, HotWaterConnectableRate) Then
                ' Example: other hot-water horsepower 2 plus new 3 over 11 is about 45.5%, within
                ' 50%. New 4 gives 6 / 12 = 50%, which still passes because the comparison is
                ' strictly greater.
                Throw New HotWaterRateViolationException()
            End If
        End Sub

        ''' <summary>
        ''' 温水ユニットの接続チェック
        ''' </summary>
        ''' <param name="outdoor">温水ユニットの接続を行う室外機計算データ</param>
        ''' <param name="height1">一つの室外機から室外機の高低差</param>
        ''' <param name="height2">一つの室外機から室外機の高低差</param>
        ''' <param name="hotWaterTotalHP">温水ユニットの合計馬力</param>
        ''' <param name="hotWaterTotalCount">リストにある温水ユニットの台数</param>
        ''' <param name="totalHp">室内機の能力合計</param>
        ''' <param name="pipeRuleCheck">配管長チェックを行うかどうか</param>
        ''' <exception cref="HotWaterUnitViolationException">対象の室外機に温水ユニットが接続できない場合</exception>
        ''' <exception cref="HotWaterCountViolationException">温水ユニットの台数が最大値を超える場合</exception>
        ''' <exception cref="HotWaterHeightViolationException">一つの室外機から室外機への高低差が大きすぎる場合</exception>
        ''' <exception cref="HotWaterRateViolationException">室外機に対する温水ユニットの台数が制限値を超過する場合</exception>
        Public Shared Sub CheckHotWaterConnect(ByVal outdoor As OutdoorDetails, ByVal height1 As Double, ByVal height2 As Double, ByVal hotWaterTotalHP As Double, ByVal hotWaterTotalCount As Integer, ByVal totalHp As Double, ByVal pipeRuleCheck As Boolean)

            '温水ユニットが接続出来ない場合
            If Not outdoor.UnitType.IsSupportingHotWater() Then
                ' Same unit-type support check as CheckChangeHotWater.
                Throw New HotWaterUnitViolationException()
            End If

            '現在繋がれている温水ユニット
            Dim hotWaterIndoors As IndoorDetails() = outdoor.ConnectedIndoorDetails.ToArray()

            '現在繋がれている温水ユニット(クーラー入り等接続可能台数） 
            Dim hotWaterCount As Integer = hotWaterIndoors.Count(Function(indoor) indoor.ModelType = ModelTypes.HotWater)

            '能力を合計に、温水ユニットの上限台数を超える場合
            If hotWaterTotalCount + hotWaterCount > 2 Then
                ' The literal 2 matches HotWaterConnectableCount. Example: two new units with one
                ' already connected give 3 and throw.
                Throw New HotWaterCountViolationException()
            End If

            If pipeRuleCheck Then
                ' Unlike CheckChangeHotWater, every connected indoor adds its height here, since
                ' none is being replaced.
                Dim otherLevels = hotWaterIndoors.Select(Function(indoor) indoor.HeightDiff)

                ' 室外機設置位置
                Dim devevelopLevels As Double()
                ' Only as many of height1 and height2 as hotWaterTotalCount says are joined to the
                ' position input; any other count, including 0, adds none.
                Select Case hotWaterTotalCount
                    Case 2 : devevelopLevels = {height1, height2}
                    Case 1 : devevelopLevels = {height1}
                    Case Else : devevelopLevels = {}
                End Select
                Dim outdoorPosition As UnitPosition = otherLevels.Concat(devevelopLevels).GetOutdoorUnitPosition()

                ' With two new units they are compared with each other. With one new unit and an
                ' existing hot-water unit, height1 is compared with the first existing one.
                ' Otherwise no pairing check applies.
                If hotWaterTotalCount = 2 Then
                    If IsOutSideHeight(height1 - height2, GetHeightHwmHwm(outdoor)) Then
                        Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToHotWater, GetHeightHwmHwm(outdoor))
                    End If
                ElseIf hotWaterCount > 0 Then
                    Dim hotWater = hotWaterIndoors.First(Function(indoor) indoor.ModelType = ModelTypes.HotWater).HeightDiff
                    If IsOutSideHeight(height1 - hotWater, GetHeightHwmHwm(outdoor)) Then
                        Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToHotWater, GetHeightHwmHwm(outdoor))
                    End If
                End If

                ' Only height1 is checked against ConnectedMaxHeightDiffWithoutHWM and
                ' ConnectedMinHeightDiffWithoutHWM; height2 gets no such check.
                If IsOutSideHeight(height1 - outdoor.ConnectedMaxHeightDiffWithoutHWM, GetHeightInHwm(outdoor, outdoorPosition)) Then
                    Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToStandard, GetHeightInHwm(outdoor, outdoorPosition))
                End If

                If IsOutSideHeight(height1 - outdoor.ConnectedMinHeightDiffWithoutHWM, GetHeightInHwm(outdoor, outdoorPosition)) Then
                    Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToStandard, GetHeightInHwm(outdoor, outdoorPosition))
                End If
            End If
            '現在の温水ユニット情報から
            Dim totalhotWaterHP As Double = hotWaterIndoors.Where(Function(indoor) indoor.ModelType = ModelTypes.HotWater).Sum(Function(indoor) indoor.HorsePower)

            '接続可能総能力に対する温水能力比率
            If IsOverCapacityRate(totalhotWaterHP + hotWaterTotalHP, outdoor.ConnectedTotalHp + totalHp, HotWaterConnectableRate) Then
                ' Existing hot-water horsepower plus hotWaterTotalHP, over ConnectedTotalHp plus
                ' totalHp, must not go above 50%; for example (3 + 3) / (10 + 3) ≈ 46.2%, which
                ' passes.
                Throw New HotWaterRateViolationException()
            End If
        End Sub

        ''' <summary>
        ''' 室内機の接続情報を更新する時、既存温水機器があれば、チェックする。
        ''' </summary>
        ''' <param name="indoorNo">更新する室内機番号</param>
        ''' <param name="outdoor">室内機情報</param>
        ''' <param name="height">更新後の高低差情報</param>
        ''' <param name="pipeRuleCheck">配管長制限判定を行うかどうかを表す</param>
        Public Shared Sub CheckBetweenHotWaterAndIndoor(ByVal indoorNo As Integer, ByVal outdoor As OutdoorDetails, ByVal height As Double, ByVal pipeRuleCheck As Boolean)
            '温水ユニットが接続出来ない場合
            If Not outdoor.UnitType.IsSupportingHotWater() Then
                ' Throws even when pipeRuleCheck is False, because the unit-type check comes
                ' first.
                Throw New HotWaterUnitViolationException()
            End If

            ' With pipeRuleCheck False nothing further is checked.
            If pipeRuleCheck Then
                ' 室外機設置位置.
                Dim outdoorPosition As UnitPosition = outdoor.ConnectedIndoorSetting _
                    .Where(Function(indoor) indoor.No <> indoorNo) _
                    .Select(Function(indoor) indoor.HeightDiff) _
                    .Concat({height}) _
                    .GetOutdoorUnitPosition()

                ' The position uses ConnectedIndoorSetting with indoorNo's entry replaced by the
                ' new height; the allowance is fetched once and reused for every hot-water unit.
                Dim unitPosition As Double = GetHeightInHwm(outdoor, outdoorPosition)

                ' Each connected hot-water unit must be within the allowance of the updated
                ' height; the first one outside it throws.
                For Each indoor In (From indoorDetail In outdoor.ConnectedIndoorDetails
                                    Where indoorDetail.ModelType = ModelTypes.HotWater)
                    If IsOutSideHeight(height - indoor.HeightDiff, unitPosition) Then
                        Throw New HotWaterHeightViolationException(HotWaterHeightDiffType.ToStandard, unitPosition)
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' インターフェースユニットが接続可能かどうかを確認します.
        ''' </summary>
        ''' <param name="outdoor">確認元の室外機.</param>
        ''' <param name="addingIndoors">追加する室内機.</param>
        ''' <param name="settings">機能制限.</param>
        ''' <param name="equipment">適用機器一覧.</param>
        ''' <returns>結果を表すオブジェクト.</returns>
        Public Shared Function CheckDxIFRAConnect(
                outdoor As OutdoorSetting,
                addingIndoors As IEnumerable(Of IndoorSetting),
                settings As Settings,
                equipment As EquipmentEntity) As Result(Of Unit, DxIFRAConnectingException)
            ' DxIFRAOneByOneRule is built inside a lambda passed to AndThen, after
            ' DxIFRAConnectingRule checks the indoors being added; the failure information that
            ' comes out is wrapped by BindFail into a DxIFRAConnectingException.
            Return New DxIFRAConnectingRule(settings, equipment) _
                .Result(outdoor, addingIndoors) _
                .AndThen(Function() New DxIFRAOneByOneRule(settings, equipment).Result(outdoor)) _
                .BindFail(Function(information _
                    ) Result.Fail(New DxIFRAConnectingException(information)))
        End Function

        ''' <summary>
        ''' 配管長等のオーバーをチェックする
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="settings">設定一覧</param>
        Public Shared Sub CheckOutdoorOfWiringSystem(ByVal outdoor As OutdoorDetails, ByVal settings As Settings)
            ' Delegates with zero added units, so only the current count of the wiring system is
            ' checked against 16.
            CheckOutdoorOfWiringSystem(outdoor, settings, 0)
        End Sub

        ''' <summary>
        ''' オーバーをチェックする
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="settings">設定一覧</param>
        ''' <param name="outCount">追加する室外機の台数</param>
        Public Shared Sub CheckOutdoorOfWiringSystem(ByVal outdoor As OutdoorDetails, ByVal settings As Settings, ByVal outCount As Integer)
            Dim outCountOnWiringSystem As Integer = OutdoorCountInWiringSystem(outdoor, settings)

            If outCountOnWiringSystem + outCount > WiringSystemOutdoorMax Then
                ' Example: 15 outdoor units already on the system plus 2 added give 17 > 16 and
                ' throw; exactly 16 passes.
                Throw New OutdoorCountViolationException()
            End If
        End Sub

        ''' <summary>
        ''' 対象となる中央制御が一括制御できるかどうかを取得します.
        ''' </summary>
        ''' <returns>結果を表すオブジェクト.</returns>
        Public Shared Function CheckIndoorOfWiringSystem(
                outdoor As OutdoorSetting, settings As Settings, Optional inCount As Integer = 0,
                Optional additionalControllerSettings As ControllerSettingCollection = Nothing,
                Optional bmsSystem As BmsType? = Nothing, Optional networkSystem As BmsType? = Nothing) As Result(Of Unit, IndoorCountViolationException)
            ' A missing BMS or network type is filled from CentralControllerSetting, so the .Value
            ' reads below use either the argument or the settings value.
            If Not bmsSystem.HasValue Then
                bmsSystem = settings.CentralControllerSetting.GetBmsType()
            End If
            If Not networkSystem.HasValue Then
                networkSystem = settings.CentralControllerSetting.GetNetworkType()
            End If

            ' Five rules run through AndThen in the order wiring, outdoor central, outdoor BMS,
            ' central controller and BMS, each given inCount; BindFail turns the failure value
            ' into an IndoorCountViolationException.
            Return New WiringConnectingRule(settings) _
                .Result(outdoor, inCount) _
                .AndThen(Function() New OutdoorCentralConnectingRule(settings).Result(outdoor, inCount, additionalControllerSettings)) _
                .AndThen(Function() New OutdoorBmsSystemConnectingRule(settings).Result(outdoor, inCount, bmsSystem.Value, networkSystem.Value)) _
                .AndThen(Function() New CentralControllerConnectingRule(settings).Result(outdoor, inCount, additionalControllerSettings)) _
                .AndThen(Function() New BmsSystemConnectingRule(settings).Result(outdoor, inCount, bmsSystem.Value, networkSystem.Value)) _
                .BindFail(Function(max) Result.Fail(New IndoorCountViolationException(max)))
        End Function

        ''' <summary>
        ''' 配管系統分室外機台数を取得する
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="settings">設定一覧</param>
        Private Shared Function OutdoorCountInWiringSystem(ByVal outdoor As OutdoorDetails, ByVal settings As Settings) As Integer
            Dim count As Integer = 0

            ' Counts every outdoor setting whose WiringSystem Equals this outdoor's, which
            ' includes the outdoor itself when it is among settings.OutdoorSettings.
            For Each searchedOutdoor As OutdoorSetting In settings.OutdoorSettings
                If outdoor.WiringSystem.Equals(searchedOutdoor.WiringSystem) Then
                    count += 1
                End If
            Next
            Return count
        End Function


        ''' <summary>
        ''' 指定された落差が指定された幅の許容範囲より外側かどうかを取得します.
        ''' </summary>
        ''' <param name="height">検証する落差.</param>
        ''' <param name="interval">落差の許容値([0 ～ +])m.</param>
        ''' <returns>許容範囲より外側([True]) | それ以外 ([False]).</returns>
        Private Shared Function IsOutSideHeight(ByVal height As Double, ByVal interval As Double) As Boolean
            ' A negative allowance would put every height outside, so it is rejected as an
            ' argument error.
            If interval < 0 Then
                Throw New ArgumentException("落差の許容値には 0 以上を指定してください。", "interval")
            End If

            ' Both bounds are inclusive: with interval 0.5, heights from -0.5 to 0.5 pass, while
            ' 0.7 or -0.6 are outside.
            Return height > interval OrElse -interval > height
        End Function

        ''' <summary>
        ''' 一つの容量あたりの定格能力が比率として上限を超えているかを取得します.
        ''' </summary>
        ''' <param name="specificUnitHp">対象となる室内機の定格能力を表す変数.</param>
        ''' <param name="total">接続できる能力比率を決定するための容量.</param>
        ''' <param name="connectableRate">接続できる比率の上限を表す変数 ([`]%).</param>
        ''' <returns>超えている場合は [True] | それ以外の場合は [False] を返します.</returns>
        Private Shared Function IsOverCapacityRate(ByVal specificUnitHp As Double, ByVal total As Double, ByVal connectableRate As Double) As Boolean
            ' Example: 4 horsepower out of a total of 10 is 40%, above a limit of 30. A total of 0
            ' gives an infinite ratio for a positive numerator, which counts as over, and NaN for
            ' 0 / 0, which does not.
            Return specificUnitHp / total * 100 > connectableRate
        End Function

        ''' <summary>
        ''' 室内外機連結水量表Ａに連結する高低差と圧損を取得します.
        ''' </summary>
        ''' <param name="outdoor">基準となる室外機番号計算データ.</param>
        ''' <returns>台数制御・連結可能高低差([m]) | 圧損([m]) を返します.</returns>
        Private Shared Function GetHeightHwmHwm(ByVal outdoor As OutdoorDetails) As Double
            ' A new AllowableManager is created on each call; the allowance depends only on the
            ' outdoor unit type and horsepower.
            Dim manager As New AllowableManager

            Return manager.GetHeightHwmHwm(outdoor.UnitType, outdoor.HorsePower)
        End Function

        ''' <summary>
        ''' 室内外機連結水量表Ｂに連結する高低差と圧損を取得します.
        ''' </summary>
        ''' <param name="outdoor">基準となる室外機番号計算データ.</param>
        ''' <param name="afterUnitPosition">計算する位置情報.</param>
        ''' <returns>台数制御・連結可能高低差([m]) | 圧損([m]) を返します.</returns>
        Private Shared Function GetHeightInHwm(ByVal outdoor As OutdoorDetails, ByVal afterUnitPosition As UnitPosition) As Double
            ' Unlike GetHeightHwmHwm, the allowance here also depends on the position and on an
            ' operation state built with True and the outdoor's HotWaterSimultaneity.
            Dim hotWaterState As New HotWaterOperationState(True, outdoor.HotWaterSimultaneity)
            Dim manager As New AllowableManager

            Return manager.GetHeightInHwm(outdoor.UnitType, outdoor.HorsePower, afterUnitPosition, hotWaterState)
        End Function

    End Class
End Namespace
