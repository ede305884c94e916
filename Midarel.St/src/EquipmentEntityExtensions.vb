' Looks up rows of an equipment master entity for selection screens: capacities for given unit and
' model types, joint, FS, system and PMV models, and outdoor capacity candidates filtered by an
' indoor selection mode. Each function is a read-only scan over collections held by the entity.
' Each returns a first or best match, a filtered collection or a Boolean. The private
' CanBeSelectedFor maps a selection mode to an outdoor capacity flag. The candidate list and the
' four mode-enabled checks all go through it, so changing that rule changes all of them together.
Option Strict On
Option Explicit On
Option Infer Off

Imports Midarel.PhaseSystem
Imports System.Runtime.CompilerServices
Imports Midarel.St.Extensions

Public Module EquipmentEntityExtensions

#Region "確保容量"

	''' <summary>
	''' 確保容量の候補があるかを取得します
	''' </summary>
	<Extension>
	Public Function IsSelectableCapacity(this As Midarel.Entity.EquipmentEntity, targetUnitTypes As IEnumerable(Of Integer), targetModelTypes As IEnumerable(Of Integer), phaseSystem As PhaseSystem) As Boolean
		' GetSelectableCapacityは負荷が高いので、候補があるか不明な場合IsSelectableCapacityを使用
		Return this.GetSelectableCapacity(targetUnitTypes, targetModelTypes, phaseSystem).Count <> 0
	End Function


	''' <summary>
	''' 指定ユニット種別・型式で指定に必要な空調機能力コレクションを取得
	''' </summary>
	''' <param name="targetUnitTypes">[IN]対象ユニット種別(1:受渡品、2:追加手配品1、3:追加手配品2)</param>
	''' <param name="targetModelTypes">[IN]対象型式(1:室内機、2:室内機スリム、3:N天/N天省エネ、</param>
	''' <param name="phaseSystem">[IN]設定単相/三相切替</param>
	''' <returns>該当する空調機能力(1つもないときは空リストを返す)</returns>
	''' <remarks>IndoorCapacityCollectionを生成するので負荷が高い</remarks>
	<Extension>
	Public Function GetSelectableCapacity(this As Midarel.Entity.EquipmentEntity, targetUnitTypes As IEnumerable(Of Integer), targetModelTypes As IEnumerable(Of Integer), phaseSystem As PhaseSystem) As Midarel.Entity.IndoorCapacityCollection

		' The outer loop runs over unit types and the inner one over model types, so the result
		' keeps first-seen order, and empty input on either side gives an empty collection.
		Dim selectableCapacityTable As New Midarel.Entity.IndoorCapacityCollection

		For Each unitType As Integer In targetUnitTypes
			For Each modelType As Integer In targetModelTypes
				' Only unit type 1 in three-phase mode skips model types 9 and 10; other unit
				' types, and single-phase, keep them.
				If unitType = 1 AndAlso phaseSystem = PhaseSystem.ThreePhase Then
					If modelType = 9 OrElse modelType = 10 Then
						'三相時は小容量の公調を選択しない
						Continue For
					End If
				End If
				For Each selectableCapacity As Midarel.Entity.IndoorCapacity In this.GetIndoorCapacityCollection(unitType, modelType)
					' The Contains check keeps a capacity once even when several unit and model
					' types yield it, under whatever equality IndoorCapacityCollection uses.
					If Not selectableCapacityTable.Contains(selectableCapacity) Then
						selectableCapacityTable.Add(selectableCapacity)
					End If
				Next
			Next
		Next
		Return selectableCapacityTable
	End Function

#End Region

	<Extension>
	Public Function GetMaxMainPowerJointModel(this As Midarel.Entity.EquipmentEntity, targetType As UnitTypes) As Midarel.Entity.JointModel
		Dim joint As Midarel.Entity.JointModel = Nothing

		For Each j As Midarel.Entity.JointModel In this.Joint
			If j.UnitType = targetType AndAlso (joint Is Nothing OrElse joint.MaxHorsePower < j.MaxHorsePower) Then
				joint = j
			End If
		Next

		' Nothing when no joint has the target unit type; otherwise the first joint of that
		' type with the highest horsepower.
		Return joint
	End Function

	''' <summary>
	''' FSマスタより分岐、接続台数の一致するFSモデルを返す
	''' </summary>
	''' <param name="this">Equipmentエンティティ</param>
	''' <param name="unitType">ユニット種別</param>
	''' <param name="branch">分岐数</param>
	''' <param name="connectionCount">継手管接続数</param>
	''' <returns>該当するFSモデル。なければNothing</returns>
	<Extension()>
	Public Function GetFSModelByConnectionCount(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, branch As Integer, connectionCount As Integer) As Midarel.Entity.FSModel
		' Returns the first FS row in master order that matches unit type and branch exactly and
		' has MaxConnect at least the requested count. When several rows fit, their order in
		' this.FS decides, not the smallest capacity; e.g. rows with MaxConnect 8 then 4 and a
		' request of 3 return the 8 row.
		For Each fs As Midarel.Entity.FSModel In this.FS
			If fs.UnitType = unitType AndAlso fs.Branch = branch AndAlso fs.MaxConnect >= connectionCount Then
				Return fs
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' FSマスタより分岐、主動力の一致するFSモデルを返す
	''' </summary>
	''' <param name="this">Equipmentエンティティ</param>
	''' <param name="unitType">ユニット種別</param>
	''' <param name="branch">分岐数</param>
	''' <param name="mainPower">主動力</param>
	''' <returns>該当するFSモデル。なければNothing</returns>
	<Extension()>
	Public Function GetFSModelByMainPower(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, branch As Integer, mainPower As Double) As Midarel.Entity.FSModel
		' The horsepower range is half-open: a row with MinHorsePower 10 and MaxHorsePower 20
		' takes 10 and 19.9 but not 20, which must fall into a row starting at 20 or the result is
		' Nothing.
		For Each fs As Midarel.Entity.FSModel In this.FS
			If fs.UnitType = unitType AndAlso fs.Branch = branch AndAlso fs.MinHorsePower <= mainPower AndAlso mainPower < fs.MaxHorsePower Then
				Return fs
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' FSマスタより台数制御ユニット名を取得する
	''' </summary>
	<Extension()>
	Public Function GetFSModel(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, branch As Integer, hasLongPipe As Boolean, connect As Integer, mainPower As Double) As Midarel.Entity.FSModel
		' Combines the connection and horsepower tests of the two functions above and adds an
		' exact HasLongPipe match; the first row in master order that passes all five tests is
		' returned.
		For Each fs As Midarel.Entity.FSModel In this.FS
			If fs.UnitType = unitType AndAlso
				fs.Branch = branch AndAlso
				fs.HasLongPipe = hasLongPipe AndAlso
				fs.MaxConnect >= connect AndAlso
				fs.MinHorsePower <= mainPower AndAlso mainPower < fs.MaxHorsePower Then
					Return fs
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' BMSタイプに該当する集中コントローラデータを取得します.
	''' </summary>
	''' <param name="bmsType">指定するBMSタイプ</param>
	''' <returns>該当するSystemを返します. 該当するModelが見つからない場合、Nothingを返します.</returns>
	''' <remarks>該当するSystemがなければNothingを返します</remarks>
	<Extension()>
	Public Function GetSystemModel(this As Midarel.Entity.EquipmentEntity, bmsType As BmsType, deviceType As DeviceType) As Midarel.Entity.SystemModel
		' The device type enum is compared by its integer value; if several system rows match,
		' FirstOrDefault returns the earliest.
		Return this.System.FirstOrDefault(Function(model As Midarel.Entity.SystemModel) model.SystemType = bmsType.System AndAlso
																   model.ServerType = bmsType.Server AndAlso
																   model.DeviceType = CInt(deviceType))
	End Function

	<Extension>
	Public Function GetPMVModel(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, capacityRank As String) As Midarel.Entity.PmvModel
		Return this.Pmv.FirstOrDefault(
				Function(model As Midarel.Entity.PmvModel)
					' CapacityRank holds a comma-separated list and the rank must equal one token
					' exactly; tokens are not trimmed, so "A, B" splits into "A" and " B" and a
					' request for "B" does not match.
					Return model.UnitType = CInt(unitType) AndAlso model.CapacityRank.Split(","c).Contains(capacityRank)
				End Function)
	End Function

	''' <summary>
	''' 冷房専用のモデルを含むかを取得します
	''' </summary>
	<Extension()>
	Public Function ContainsCoolingOnly(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes) As Boolean
		' False when the unit type has no outdoor capacities as well as when none is cooling-only.
		Return this.GetOutdoorCapacityCollection(CInt(unitType)).Any(Function(c) c.IsCoolingOnly)
	End Function

	''' <summary>
	''' 指定された条件の室外機機能候補の集合を返します.
	''' </summary>
	''' <param name="selectedCapacityNo">選定済み室外機能力No</param>
	''' <returns>該当する室外機機能のコレクション。なければ空のコレクション</returns>
	''' <remarks>
	''' 選択中の室外機や室外機マスタ上除外が指定されている室外機が選択中の場合、先頭に追加します.
	''' </remarks>
	<Extension()>
	Public Function GetCandidateOutdoorCapacities(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, selectedCapacityNo As Integer, indoorSelectionMode As IndoorSelectionMode) As Midarel.Entity.OutdoorCapacityCollection
		' 選択中の機能を取得する
		Dim outdoorCapacity As Midarel.Entity.OutdoorCapacity = this.GetOutdoorCapacity(CInt(unitType), selectedCapacityNo)

		' 選択範囲にある(除外されていない)機能
		Dim outdoorCapacities As Midarel.Entity.OutdoorCapacity() = (From c As Midarel.Entity.OutdoorCapacity In this.GetOutdoorCapacityCollection(CInt(unitType))
															 Where Not c.IsDiscontinued
															 Where CanBeSelectedFor(indoorSelectionMode, c)).ToArray()

		' There are three cases. If the selected capacity is missing or not allowed in this mode,
		' only the filtered list is returned, so the old selection must be made again. If it is
		' already in the list, the list is returned as is. If it is allowed in this mode but
		' absent from the list, it can only be discontinued, so it is added back. Example:
		' filtered numbers 1, 3, 7 and a discontinued selection 5 give 1, 3, 5, 7.
		If outdoorCapacity Is Nothing OrElse
		   Not CanBeSelectedFor(indoorSelectionMode, outdoorCapacity) Then

			' 選択中の機能を含まない場合それはマスタから削除された不正な選定情報と判断する
			' ここで新たに選択中の機能を含めてしまい削除された情報を黙って復旧するよりは新たに選択する必要があると判断させたほうが良い

			Return New Midarel.Entity.OutdoorCapacityCollection(outdoorCapacities)
		ElseIf (From c As Midarel.Entity.OutdoorCapacity In outdoorCapacities
				Where c.No = selectedCapacityNo).Any() Then
			' 選択範囲にある場合、そのまま選択範囲を返す
			Return New Midarel.Entity.OutdoorCapacityCollection(outdoorCapacities)
		Else
			' 選択範囲
			' 選択中のものは含まないが選択を許さなければならない
			' 例:55形の馬力追加で160形を追加した場合、選択範囲には160形が含まれてはいけないが選択中なので許さなければならない


			' 室外機マスタ上除外されている場合でも、選定済みであれば選択を許す必要がある.
			' 選択範囲に含めつつ番号順でソートした結果を返す.
			Return New Midarel.Entity.OutdoorCapacityCollection((From c In outdoorCapacities.Concat({outdoorCapacity})
														  Order By c.No))
		End If
	End Function

	''' <summary>
	''' 指定された室内機選定モードで、機能を選択可能かを返します.
	''' </summary>
	Private Function CanBeSelectedFor(selectionMode As Midarel.IndoorSelectionMode, outdoorCapacity As Midarel.Entity.OutdoorCapacity) As Boolean
		' Only Default accepts every capacity; AllFAIntake and DxIF0to10 each test one flag of the
		' capacity.
		Select Case selectionMode
			' 個別設定を含む全ての機能が選択可能
			Case IndoorSelectionMode.Default : Return True
			' 配管ORを連動として扱わない場合、一斉が選択できる機能が選択可能
			Case IndoorSelectionMode.AllFAIntake : Return outdoorCapacity.CanConnectAllFAIntake
			' 配管ORを連動として扱わない場合、一対一が選択できる機能が選択可能
			Case IndoorSelectionMode.DxIF0to10 : Return outdoorCapacity.CanConnectOneByOneDxIF0to10
			' Any other mode, including values not listed, falls through to the False below.
			Case Else
		End Select
		Return False
	End Function

	''' <summary>指定された室内機選定モードが指定された機器区分で有効()かどうかを返す.</summary>
	<Extension>
	Public Function IndoorSelectionModeEnabled(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes) As Boolean
		' Searches only outdoor models whose No equals the unit type. The result is true if any of
		' their capacities supports AllFAIntake or DxIF0to10, and false when no model matches.
		Dim outdoorCapacities As IEnumerable(Of Midarel.Entity.OutdoorCapacity) = From model As Midarel.Entity.OutdoorModel In this.Outdoor Where model.No = unitType
								From capacity As Midarel.Entity.OutdoorCapacity In model.Capacity
								Where CanBeSelectedFor(IndoorSelectionMode.AllFAIntake, capacity) OrElse
									  CanBeSelectedFor(IndoorSelectionMode.DxIF0to10, capacity)
								Select capacity
		Return outdoorCapacities.Any()
	End Function

	''' <summary>指定された室内機選定モードが指定された機器区分で有効かどうかを返す.</summary>
	<Extension>
	Public Function IndoorSelectionModeEnabled(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes, selectionMode As IndoorSelectionMode) As Boolean
		' Unlike the overload above, passing Default returns true as soon as the unit type has any
		' capacity at all.
		Return ((From model As Midarel.Entity.OutdoorModel In this.Outdoor Where model.No = unitType
				From capacity As Midarel.Entity.OutdoorCapacity In model.Capacity
				Select capacity).Any(Function(c) CanBeSelectedFor(selectionMode, c)))
	End Function

	''' <summary>全台一斉モードが指定された機器区分で有効かどうかを返す.</summary>
	<Extension>
	Public Function AllFAIntakeModeEnabled(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes) As Boolean
		' Gives the same result as IndoorSelectionModeEnabled called with AllFAIntake.
		Dim outdoorCapacities As IEnumerable(Of Midarel.Entity.OutdoorCapacity) = From model As Midarel.Entity.OutdoorModel In this.Outdoor Where model.No = unitType
								From capacity As Midarel.Entity.OutdoorCapacity In model.Capacity
								Where CanBeSelectedFor(IndoorSelectionMode.AllFAIntake, capacity)
								Select capacity
		Return outdoorCapacities.Any()
	End Function

	''' <summary>DXIF 0-10モードが指定された機器区分で有効かどうかを返す.</summary>
	<Extension>
	Public Function DxIF0to10ModeEnabled(this As Midarel.Entity.EquipmentEntity, unitType As UnitTypes) As Boolean
		' Gives the same result as IndoorSelectionModeEnabled called with DxIF0to10.
		Dim outdoorCapacities As IEnumerable(Of Midarel.Entity.OutdoorCapacity) = From model As Midarel.Entity.OutdoorModel In this.Outdoor Where model.No = unitType
								From capacity As Midarel.Entity.OutdoorCapacity In model.Capacity
								Where CanBeSelectedFor(IndoorSelectionMode.DxIF0to10, capacity)
								Select capacity
		Return outdoorCapacities.Any()
	End Function
End Module
