' Works out gas, liquid and discharge pipe sizes, joint and FS unit models, and total pipe lengths
' for the drawn piping tree under one outdoor unit, then can check the result against allowable
' limits. CheckInfo is the public entry point. It clears the outdoor unit's pipe state and runs
' GetInfo, which totals indoor main power bottom-up and sizes each item after its children.
' CoverItem then caps joint models and pipe sizes from the top down, and SetTotalPipeSize feeds
' every item's sizes and lengths back into the outdoor unit. The order matters: sizing reads
' subtree totals, capping reads the chosen sizes and models, and the totals read the capped
' values.
Option Strict On

Imports Midarel.St.Entity

Namespace Controller
	''' <summary>
	''' 配管情報を管理するクラス
	''' </summary>
	Public Class PipeController

		''' <summary>
		''' Set once by the constructor and used by every step for joint, outdoor and map lookups.
		''' </summary>
		Private _settings As Midarel.Entity.Settings
		''' <summary>
		''' Equipment catalogue used for joint and FS model lookups, and passed to each detail
		''' object built here.
		''' </summary>
		Private _equipment As Midarel.Entity.EquipmentEntity

		Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
			_settings = settings
			_equipment = equipment
		End Sub

		''' <summary>
		''' 検証用の主動力を取得する
		''' </summary>
		''' <param name="drawObject">グラフィック情報</param>
		''' <param name="item">計算対象の情報</param>
		Private Function GetInfo(drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity, info As Entity.PipeInfoEntity) As Boolean
			' Walks the tree depth first, carrying one running total of indoor main power in info.
			' It returns False as soon as any item in the subtree has no DrawUnit, which leaves
			' the remaining items unsized. CheckInfo ignores this result.
			Dim unit = item.DrawUnit
			If unit Is Nothing Then
				Return False
			End If

			Select Case item.Type
				Case DataType.Indoor
					With DirectCast(unit, IndoorDetails)
						' Only indoor units add to the running total; the other types just pass it
						' on to their children.
						info.TotalMainPower += CType(.MainPower, Decimal)
					End With
				Case DataType.Joint
					' Reset so that a joint with no children keeps a total of 0; a joint with
					' children is overwritten below.
					item.TotalMainPower = 0
					Dim joint = Me._settings.JointSettings.GetJointSetting(item.No)
					If joint IsNot Nothing Then
						' Overwrites the stored joint setting's Pipe value with 2 each time the
						' tree is walked.
						joint.Pipe = 2
					End If
				Case DataType.FSUnit
					item.TotalMainPower = 0
				Case DataType.Outdoor
				Case DataType.Dummy
			End Select

			If 0 < item.ChildrenCount Then
				' Snapshot of the running total, so the subtree's share can be taken as a
				' difference. For example, with 4 already counted and indoor children of 5 and 3,
				' the total reaches 12 and the item gets 12 - 4 = 8.
				Dim oldTotalMainPower = info.TotalMainPower
				For Each childrenItem In item.Children
					If Not Me.GetInfo(drawObject, CType(childrenItem, Graphics.DrawItemEntity), info) Then
						Return False
					End If
				Next
				' The Decimal difference is narrowed to Double for storage on the item.
				item.TotalMainPower = CType(info.TotalMainPower - oldTotalMainPower, Double)
			End If

			' Sizing runs after the children are visited, so a joint or FS unit sizes from its
			' complete subtree total.
			GetSize(drawObject, item)
			Return True
		End Function

		''' <summary>
		''' 配管のサイズを取得する
		''' </summary>
		''' <param name="drawObject">グラフィック情報</param>
		''' <param name="item">計算対象の情報</param>
		Private Sub GetSize(drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			' A new OutdoorDetails is built from the stored outdoor setting for every item
			' visited; the tree's own outdoor DrawUnit is not reused.
			Dim topOutdoor = New Entity.OutdoorDetails(Me._settings.OutdoorSettings.GetOutdoorSetting(drawObject.No), Me._settings, Me._equipment)

			Select Case item.Type
				Case DataType.Outdoor : Me.SetOutdoorPipeSize(topOutdoor, drawObject, item)
				Case DataType.Indoor : Me.SetIndoorPipeSize(topOutdoor, drawObject, item)
				Case DataType.Joint : Me.SetJointPipeSize(topOutdoor, drawObject, item)
				Case DataType.FSUnit : Me.SetFSUnitPipeSize(topOutdoor, drawObject, item)
			End Select
		End Sub

		Private Sub SetOutdoorPipeSize(topOutdoor As Entity.OutdoorDetails, drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			Dim unitManager = Manager.UnitManager.Instance()
			' Main pipe sizes depend only on the outdoor unit type and its main power, not on the
			' subtree.
			item.GasPipe = unitManager.GetMainGasPipe(topOutdoor.UnitType, topOutdoor.MainPower)
			item.LiquidPipe = unitManager.GetMainLiquidPipe(topOutdoor.UnitType, topOutdoor.MainPower)
			' DischargePipe is left untouched when the outdoor unit has no discharge pipe.
			If topOutdoor.HasDischargePipe() Then
				item.DischargePipe = unitManager.GetMainDischargePipe(topOutdoor.UnitType, topOutdoor.MainPower)
			End If

		End Sub

		Private Sub SetIndoorPipeSize(topOutdoor As Entity.OutdoorDetails, drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			Dim indoor As IndoorDetails = DirectCast(item.DrawUnit, IndoorDetails)
			Dim unitManager = Manager.UnitManager.Instance()
			' Assumes an indoor item always has a parent. Under an FS unit, sizes come from
			' capacity rank alone, with no pipe length involved.
			If item.Parent.Type = DataType.FSUnit Then
				item.GasPipe = unitManager.GetFSUnitGasPipe(topOutdoor.UnitType, indoor.CapacityRank)
				item.LiquidPipe = unitManager.GetFSUnitLiquidPipe(topOutdoor.UnitType, indoor.CapacityRank)
			ElseIf item.Parent.Type = DataType.Outdoor Then
				' An indoor unit connected straight to the outdoor unit gets zero sizes here and
				' zero lengths below.
				item.GasPipe = 0
				item.LiquidPipe = 0
			Else
				'2Way・3Way接続の場合はユニットの容量と配管長から配管径を取得する
				item.GasPipe = unitManager.GetIndoorGasPipe(topOutdoor.UnitType, indoor.CapacityName, indoor.CapacityRank, indoor.ActualPipeLength)
				item.LiquidPipe = unitManager.GetIndoorLiquidPipe(topOutdoor.UnitType, indoor.CapacityName, indoor.CapacityRank, indoor.ActualPipeLength)
			End If
			If item.Parent.Type = DataType.Outdoor Then
				item.ActualPipeLength = 0
				item.EquivalentPipeLength = 0
			Else
				item.ActualPipeLength = indoor.ActualPipeLength
				item.EquivalentPipeLength = indoor.EquivalentPipeLength
			End If
		End Sub

		Private Sub SetJointPipeSize(topOutdoor As Entity.OutdoorDetails, drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			' A joint with no parent, or one under an indoor unit, gets no sizes at all.
			If item.Parent IsNot Nothing Then
				Select Case item.Parent.Type
					Case DataType.Joint : Me.SetJointWithJoint(topOutdoor, item)
					Case DataType.Outdoor : Me.SetJointWithOutdoor(item)
					Case DataType.FSUnit : Me.SetJointWithFSUnit(topOutdoor, item)
					Case DataType.Indoor
				End Select
			End If
		End Sub

		''' <summary>
		''' Handles the first joint below the outdoor unit. Its own pipes and lengths are zeroed,
		''' and only its joint model (CapacityNo) is chosen.
		''' </summary>
		Private Sub SetJointWithOutdoor(item As Graphics.DrawItemEntity)
			Dim jointSetting = _settings.JointSettings.GetJointSetting(item.No)
			If jointSetting IsNot Nothing Then
				Dim joint = New JointDetails(jointSetting, _settings, _equipment)
				item.GasPipe = 0
				item.LiquidPipe = 0
				item.DischargePipe = 0
				item.ActualPipeLength = 0
				item.EquivalentPipeLength = 0

				Dim topOutdoor As Entity.OutdoorDetails = DirectCast(item.Parent.DrawUnit, Entity.OutdoorDetails)
				Dim mainPower = topOutdoor.MainPower
				' The outdoor main power is passed for both power arguments, because this joint
				' carries the whole system.
				Dim kikiModel As Midarel.Entity.JointModel = _equipment.GetJointModel(topOutdoor.UnitType,
																			  item.MaxChildrenCount,
																			  topOutdoor.MainPower, topOutdoor.MainPower, topOutdoor.GetPipeCount())
				If kikiModel Is Nothing Then
					' 機器情報が取得できない場合は、エラーにせず主動力が大きいものをセットする
					' （子供-ユニット間の整合違反エラーで通知）
					kikiModel = _equipment.GetMaxMainPowerJointModel(topOutdoor.UnitType)
				End If

				' When the joint does not have exactly 2 children and auto horsepower change is
				' allowed, the loop keeps any model with the same unit type, pipe and branch whose
				' MaxHorsePower is at least the current one. The current value only rises, so it
				' ends on the largest such model; for example, maxima of 10, 8 and 12 leave 12. On
				' ties, the later model in the list wins.
				If item.MaxChildrenCount <> 2 AndAlso New Manager.AllowableManager().IsChangeableAutoFirstHeaderHorsepower(topOutdoor.UnitType, topOutdoor.IsConnectedPmv, topOutdoor.HorsePower) Then
					For Each jointModel As Midarel.Entity.JointModel In _equipment.Joint
						If kikiModel.UnitType = jointModel.UnitType AndAlso kikiModel.Pipe = jointModel.Pipe AndAlso kikiModel.Branch = jointModel.Branch AndAlso kikiModel.MaxHorsePower <= jointModel.MaxHorsePower Then
							kikiModel = jointModel
						End If
					Next
				End If
				' CapacityNo stores the chosen model's No; CoverJointModel later compares models
				' through it.
				item.CapacityNo = kikiModel.No
			End If
		End Sub


		''' <summary>
		''' Handles a joint below another joint. Branching sizes come from this joint's subtree
		''' power, the outdoor phase system and the outdoor main power. Lengths come from the joint
		''' setting.
		''' </summary>
		Private Sub SetJointWithJoint(topOutdoor As Entity.OutdoorDetails, item As Graphics.DrawItemEntity)
			Dim jointSetting = _settings.JointSettings.GetJointSetting(item.No)
			If jointSetting IsNot Nothing Then
				Dim joint = New JointDetails(jointSetting, _settings, _equipment)
				Dim unitManager = Manager.UnitManager.Instance()
				item.GasPipe = unitManager.GetBranchingGasPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
				item.LiquidPipe = unitManager.GetBranchingLiquidPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
				item.ActualPipeLength = jointSetting.ActualPipeLength
				item.EquivalentPipeLength = jointSetting.EquivalentPipeLength
				' The discharge size is set only when this joint has a discharge pipe; otherwise
				' the previous value stays.
				If joint.HasDischargePipe Then
					item.DischargePipe = unitManager.GetBranchingDischargePipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
				End If

				' Unlike the first joint, the model is chosen with the subtree total as the
				' required power and this joint's own pipe count.
				Dim kikiModel = _equipment.GetJointModel(topOutdoor.UnitType, item.MaxChildrenCount, topOutdoor.MainPower, item.TotalMainPower, joint.GetPipeCount())
				If kikiModel Is Nothing Then
					' 機器情報が取得できない場合は、エラーにせず主動力が大きいものをセットする
					' （子供-ユニット間の整合違反エラーで通知）
					kikiModel = _equipment.GetMaxMainPowerJointModel(topOutdoor.UnitType)
				End If
				item.CapacityNo = kikiModel.No
			End If
		End Sub

		Private Sub SetJointWithFSUnit(topOutdoor As Entity.OutdoorDetails, item As Graphics.DrawItemEntity)
			' The joint details are taken from the item's DrawUnit instead of the joint settings.
			' No pipe lengths are set for a joint under an FS unit.
			Dim joint = DirectCast(item.DrawUnit, JointDetails)
			Dim unitManager = Manager.UnitManager.Instance()
			item.GasPipe = unitManager.GetBranchingGasPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
			item.LiquidPipe = unitManager.GetBranchingLiquidPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
			If joint.HasDischargePipe Then
				item.DischargePipe = unitManager.GetBranchingDischargePipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
			End If

			Dim kikiModel = _equipment.GetJointModel(topOutdoor.UnitType, item.MaxChildrenCount, topOutdoor.MainPower, item.TotalMainPower, joint.GetPipeCount())
			If kikiModel Is Nothing Then
				' 機器情報が取得できない場合は、エラーにせず主動力が大きいものをセットする
				' （子供-ユニット間の整合違反エラーで通知）
				kikiModel = _equipment.GetMaxMainPowerJointModel(topOutdoor.UnitType)
			End If
			item.CapacityNo = kikiModel.No
		End Sub

		Private Sub SetFSUnitPipeSize(topOutdoor As Entity.OutdoorDetails, drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			' An FS unit with no parent is skipped entirely.
			If item.Parent Is Nothing Then Exit Sub

			Dim unitManager = Manager.UnitManager.Instance()
			item.GasPipe = unitManager.GetBranchingGasPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
			item.LiquidPipe = unitManager.GetBranchingLiquidPipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)
			' Unlike joints, an FS unit always gets a discharge size.
			item.DischargePipe = unitManager.GetBranchingDischargePipe(topOutdoor.UnitType, item.TotalMainPower, topOutdoor.PhaseSystem, topOutdoor.MainPower)

			Dim repository = New MapRepository(Me._settings, Me._equipment)
			Dim fsUnit As Entity.FSUnitDetails = DirectCast(item.DrawUnit, FSUnitDetails)
			Dim fsUnitGroup As Entity.FSUnitConnectedGroup = New FSUnitConnectedGroup(fsUnit, repository)
			' The FS model is chosen from the whole connected group: its branch count, indoor
			' count and total main power, plus whether this unit has a long pipe.
			Dim kikiModel = _equipment.GetFSModel(topOutdoor.UnitType, fsUnitGroup.Branch, fsUnit.HasLongPipe, fsUnitGroup.GetConnectedIndoorCount(), fsUnitGroup.GetTotalMainPower())
			item.CapacityNo = kikiModel.No

			' As with indoor units, an FS unit wired straight to the outdoor unit has its sizes,
			' already computed above, reset to zero along with its lengths.
			If item.Parent.Type = DataType.Outdoor Then
				Dim topOutdoor2 = DirectCast(item.Parent.DrawUnit, Entity.OutdoorDetails)
				item.GasPipe = 0
				item.LiquidPipe = 0
				item.DischargePipe = 0
				item.ActualPipeLength = 0
				item.EquivalentPipeLength = 0
			Else
				item.ActualPipeLength = fsUnit.ActualPipeLength
				item.EquivalentPipeLength = fsUnit.EquivalentPipeLength
			End If

		End Sub

		''' <summary>
		''' Pre-order recursion over the whole tree, the outdoor item included. Each item passes its
		''' three pipe sizes, paired with its own actual pipe length, to the outdoor unit.
		''' </summary>
		Private Sub SetTotalPipeSize(topOutdoor As Entity.OutdoorDetails, item As Graphics.DrawItemEntity)
			topOutdoor.SetGasPipeLength(item.GasPipe, item.ActualPipeLength)
			topOutdoor.SetLiquidPipeLength(item.LiquidPipe, item.ActualPipeLength)
			topOutdoor.SetDischargePipeLength(item.DischargePipe, item.ActualPipeLength)

			For Each child In item.Children
				SetTotalPipeSize(topOutdoor, DirectCast(child, Graphics.DrawItemEntity))
			Next

		End Sub

		''' <summary>
		''' Pre-order pass run after GetInfo has sized everything. Parents are capped before their
		''' children; outdoor and dummy items are left as they are, but their children are still
		''' visited.
		''' </summary>
		Private Sub CoverItem(drawObject As Graphics.DrawLineageEntity, item As Graphics.DrawItemEntity)
			Dim topOutdoor = New Entity.OutdoorDetails(Me._settings.OutdoorSettings.GetOutdoorSetting(drawObject.No), Me._settings, Me._equipment)

			Select Case item.Type
				Case DataType.Joint
					Me.CoverJointModel(item)
					Me.CoverPipeSize(topOutdoor, item)
				Case DataType.Indoor, DataType.FSUnit
					Me.CoverPipeSize(topOutdoor, item)
			End Select

			For Each child In item.Children
				CoverItem(drawObject, DirectCast(child, Graphics.DrawItemEntity))
			Next

		End Sub

		''' <summary>
		''' Limits a downstream joint's model to that of the first joint below the outdoor unit.
		''' </summary>
		Private Sub CoverJointModel(item As Graphics.DrawItemEntity)
			If item.Type <> DataType.Joint Then
				Throw New ArgumentException("item")
			End If

			' Climbs from the parent until it reaches a joint whose parent is the outdoor unit, or
			' the root. For the first joint itself, the walk starts at the outdoor root and ends
			' at once, so that joint is never changed.
			Dim jp As Graphics.DrawItemEntity = item.Parent
			While (Not jp Is Nothing) AndAlso (Not jp.Parent Is Nothing)
				If (jp.Type = DataType.Joint) AndAlso (Not jp.Parent Is Nothing) AndAlso (Not jp.Parent.DrawUnit Is Nothing) AndAlso (jp.Parent.DrawUnit.UnitDataType = DataType.Outdoor) Then
					Exit While
				Else
					jp = jp.Parent
				End If
			End While

			' If the climb ended on the root, there is no first joint and nothing changes.
			If (Not jp Is Nothing) AndAlso jp.Type = DataType.Joint Then
				Dim topJointModel As Midarel.Entity.JointModel = _equipment.GetJointModel(jp.CapacityNo)
				Dim jointModel As Midarel.Entity.JointModel = _equipment.GetJointModel(item.CapacityNo)

				' Only models with the same branch count are compared. For example, if the top
				' model allows 4 to 10 and this one 4 to 16, the higher maximum makes the joint
				' take the top model.
				If topJointModel.Branch = jointModel.Branch Then
					If (topJointModel.MinHorsePower < jointModel.MinHorsePower) OrElse (topJointModel.MaxHorsePower < jointModel.MaxHorsePower) Then
						item.CapacityNo = topJointModel.No
					End If
				End If
			End If

		End Sub

		''' <summary>
		''' Clamps each size so that no item exceeds the outdoor main size; for example, main gas 19
		''' and item gas 22 give 19.
		''' </summary>
		Private Sub CoverPipeSize(topOutdoor As Entity.OutdoorDetails, item As Graphics.DrawItemEntity)
			' For indoor items the clamp is skipped when the main size is 0, so their size is
			' kept. For joints and FS units it always applies.
			If item.Type <> DataType.Indoor OrElse topOutdoor.MainGasPipe <> 0 Then
				item.GasPipe = If(item.GasPipe > topOutdoor.MainGasPipe, topOutdoor.MainGasPipe, item.GasPipe)
			End If

			If item.Type <> DataType.Indoor OrElse topOutdoor.MainLiquidPipe <> 0 Then
				item.LiquidPipe = If(item.LiquidPipe > topOutdoor.MainLiquidPipe, topOutdoor.MainLiquidPipe, item.LiquidPipe)
			End If

			If item.Type <> DataType.Indoor OrElse topOutdoor.MainDischargePipe <> 0 Then
				item.DischargePipe = If(item.DischargePipe > topOutdoor.MainDischargePipe, topOutdoor.MainDischargePipe, item.DischargePipe)
			End If
		End Sub

		''' <summary>
		''' 配管情報の整合確認を実施する
		''' </summary>
		''' <param name="drawObject">描画情報</param>
		Public Function CheckInfo(drawObject As Graphics.DrawLineageEntity, isCheck As Boolean) As Maybe(Of IEnumerable(Of MessageID))


			' Assumes the tree contains an outdoor item keyed by this lineage's number, and that
			' its DrawUnit is an OutdoorDetails.
			Dim no = drawObject.No
			Dim item = drawObject.Item(Graphics.DrawLineageEntity.GetHashTableKey(DataType.Outdoor, no))

			' This instance collects the pipe totals and is the one passed to SetTotalPipeSize and
			' to the checks below.
			Dim topOutdoor As Entity.OutdoorDetails = DirectCast(item.DrawUnit, Entity.OutdoorDetails)

			' 1. 配管の状態を「クリア」する
			topOutdoor.ClearPipe()
			' 2. 下り方向へ向かって、ユニットの容量を求める（主動力）
			GetInfo(drawObject, item, New Entity.PipeInfoEntity())

			' 3. その容量を達成する機器を決定する
			CoverItem(drawObject, item)

			' (４).上り方向へ向かって、配管のサイズを求める
			SetTotalPipeSize(topOutdoor, item)

			' Sizes, models and totals are written even when no check is requested.
			If isCheck = False Then
				Return Maybe.None
			End If

			' (７).警告確認する
			Dim validCalculater = New Calculater.SystemValueCalculater(Me._settings, Me._equipment, topOutdoor)
			Dim isConnectedPmv = topOutdoor.IsConnectedPmv
			Dim horsePower = topOutdoor.HorsePower
			Dim phaseSystem = topOutdoor.PhaseSystem

			' The checks run in a fixed order and return only the first one that fails. A limit of
			' 0 or less turns that check off.
			Dim allowableManager = New Manager.AllowableManager()
			Dim maxMainActualLength = allowableManager.GetMaxMainActualLength(topOutdoor.UnitType, isConnectedPmv, horsePower, topOutdoor.GetHeightBetweenIndoor(), topOutdoor.IndoorSelectionMode)
			' Both the actual and the equivalent main pipe length checks report M810.
			If validCalculater.GetActualMainPipeMaxLength() > maxMainActualLength AndAlso maxMainActualLength > 0 Then
				Return Maybe.Some({MessageID.M810}.AsEnumerable())
			End If

			Dim maxMainLength = allowableManager.GetMaxMainLength(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, topOutdoor.GetHeightBetweenIndoor(), topOutdoor.IndoorSelectionMode)
			If validCalculater.GetEquivalentMainPipeMaxLength() > maxMainLength AndAlso maxMainLength > 0 Then
				Return Maybe.Some({MessageID.M810}.AsEnumerable())
			End If

			Dim maxTotalLength = allowableManager.GetMaxTotalLength(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, topOutdoor.ContainsOverBoundaryDxIFRA(), topOutdoor.IndoorSelectionMode)
			If validCalculater.GetTotalActualPipeLength() > maxTotalLength AndAlso maxTotalLength > 0 Then
				Return Maybe.Some({MessageID.M805}.AsEnumerable())
			End If

			Dim maxFurtherstLengthActual = allowableManager.GetMaxFurtherstLengthActual(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, topOutdoor.IsHighEffeciency, topOutdoor.ContainsOverBoundaryDxIFRA(), topOutdoor.IndoorSelectionMode, topOutdoor.IsCoolingOnly(), Me._settings.Customer)
			If validCalculater.GetMaxActualPipeLength() > maxFurtherstLengthActual AndAlso maxFurtherstLengthActual > 0 Then
				Return Maybe.Some({MessageID.M806}.AsEnumerable())
			End If

			Dim maxFurtherstFirstBranchLengthEquivalent = allowableManager.GetFurtherestFirstBranchLength(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, topOutdoor.GetMaxHeightConnectedIndoor(True), topOutdoor.ContainsOverBoundaryDxIFRA(), topOutdoor.IndoorSelectionMode, topOutdoor.IsCoolingOnly())
			If validCalculater.GetFirstDivergencePipeMaxLengthEquivalent() > maxFurtherstFirstBranchLengthEquivalent AndAlso maxFurtherstFirstBranchLengthEquivalent > 0 Then
				Return Maybe.Some({MessageID.M807}.AsEnumerable())
			End If

			' FSU最大ポート溶接数量
			If New Connects.Rules.FSUnit.FSUnitPortPipeRule(Me._settings, Me._equipment).Result(topOutdoor.No).IsFail Then
				Return Maybe.Some({MessageID.M824}.AsEnumerable())
			End If

			Dim fsuTotalPipeRule = New Connects.Rules.FSUnit.FSUnitTotalPipeRule(Me._settings, Me._equipment)
			' FSU総配管長さ
			If fsuTotalPipeRule.Result(topOutdoor.No, 4).IsFail Then
				Return Maybe.Some({MessageID.M824}.AsEnumerable())
			End If
			If fsuTotalPipeRule.Result(topOutdoor.No, 6).IsFail Then
				Return Maybe.Some({MessageID.M824}.AsEnumerable())
			End If

			' The outdoor position is cast once and shared by both height checks below.
			Dim m = CType(topOutdoor.OutdoorUnitPosition, UnitPosition)
			Dim maxInOutDiffHeight = allowableManager.GetMaxInOutDiffHeight(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, m, topOutdoor.GetHeightBetweenIndoor(), topOutdoor.GetHeightBetweenIndoorAndHwm(), topOutdoor.ContainsOverBoundaryDxIFRA(), topOutdoor.IndoorSelectionMode, topOutdoor.IsCoolingOnly())
			If topOutdoor.GetMaxHeightConnectedIndoor(True) > maxInOutDiffHeight AndAlso maxInOutDiffHeight > 0 Then
				Return Maybe.Some({MessageID.M808}.AsEnumerable())
			End If

			Dim maxInDiffHeight = allowableManager.GetMaxInDiffHeight(topOutdoor.UnitType, topOutdoor.CapacityName, isConnectedPmv, phaseSystem, horsePower, m, topOutdoor.GetHotWaterOperationState(), topOutdoor.IndoorSelectionMode)

			' The indoor height difference check is the only one that can return two messages:
			' M823 is added to M809 when the extra warning condition holds.
			If topOutdoor.GetHeightBetweenIndoor() > maxInDiffHeight AndAlso maxInDiffHeight > 0 Then
				Dim result As New List(Of MessageID) From {MessageID.M809}
				If allowableManager.NeedWarningAboutIndoorHeightDiff(topOutdoor.UnitType, horsePower, m, topOutdoor.GetHeightBetweenIndoor()) Then
					result.Add(MessageID.M823)
				End If

				Return Maybe.Some(result.AsEnumerable())
			End If

			' None means every active limit passed.
			Return Maybe.None

		End Function


	End Class
End Namespace
