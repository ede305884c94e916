' Presents a zone's indoor units as rows of a spreadsheet control, with each row's Tag holding the
' IndoorSetting it shows, and keeps the rows and Settings.ZoneSetting.Children in step. SetData is
' the single path that turns a setting into cell values: it builds an IndoorDetails view, rebuilds
' the row's remote-control and humidifier combo editors, and then writes every column. SetValue,
' SetListConnected and SetListSelectable fill the sheet from the full list, one outdoor unit's
' connections, or the unconnected units. Copy, Remove, Up and Down edit the list and redraw only
' the rows they touch, and the Can* properties gate them by sheet type and selection.
Imports System.Collections.Generic
Imports System.Drawing
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.Entity
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports Midarel.St.Extensions.ElTabelle.Editors
Imports Midarel.St.UI.Forms.Control

Namespace Sheets
	''' <summary>
	''' 室内の制御クラス
	''' </summary>
	Public Class IndoorListEditor
		Inherits AbstractSheets
		''' <summary>
		''' Column indexes of the sheet. SetData, the combo builders and the header and format
		''' updates all address cells through these constants, so their values must match the column
		''' layout of the sheet.
		''' </summary>
		Public Class Columns
			'/*■ define ■*/
			Public Const No As Integer = 0 '''<No
			Public Const ModelName As Integer = 1 '''<機種
			Public Const Name As Integer = 2 '''<名 称
			Public Const Room As Integer = 3 '''<部 屋
			Public Const Floor As Integer = 4 '''<階
			Public Const CapacityAuto As Integer = 5 '''<容量(Auto)
			Public Const CapacityCode As Integer = 6 '''<容量コード
			Public Const Group As Integer = 7 '''<グループ
			Public Const Header As Integer = 8 '''<ヘッダー接続
			Public Const CoolingDry As Integer = 9 '''<冷房乾球温度
			Public Const CoolingWet As Integer = 10 '''<冷房湿球温度
			Public Const RoomHumidity As Integer = 11 '''<RH
			Public Const HeatingWet As Integer = 12 '''<暖房時乾球温度
			Public Const TotalCooling As Integer = 13 '''<Total Cooling,TC,kW
			Public Const SensibleCooling As Integer = 14 '''<Sensible Cooling,SC,kW
			Public Const Heating As Integer = 15 '''<Heating,HC,kW
			Public Const EquivalentToOutdoorLength As Integer = 16 '''<室外機まで スケール距離
			Public Const ActualToOutdoorLength As Integer = 17 '''<室外機まで 実長
			Public Const EquivalentToBranchLength As Integer = 18 '''<集合管まで換算長
			Public Const ActualToBranchLength As Integer = 19 '''<集合管まで実長
			Public Const ActualToFSUnitLength As Integer = 20 '''<自然冷媒供給ユニットまで実長
			Public Const HeightDiff As Integer = 21 '''<高低差
			Public Const PipeSize As Integer = 22 '''<配管サイズ
			Public Const AirFlowSpeed As Integer = 23 '''<風量(Rate)
			Public Const AirFlowVolume As Integer = 24 '''<標準風量
			Public Const AirFlowVariation As Integer = 25 '''<変更風量
			Public Const RemoteControl1 As Integer = 26 '''<リモコンNo.1
			Public Const RemoteControl2 As Integer = 27 '''<リモコンNo.2
			Public Const PMVFlag As Integer = 28 '''<PMV(ΔT)制御対応機
			Public Const PMVPos As Integer = 29 '''<設定位置
			Public Const PMVHeight As Integer = 30 '''<設置高さ
			Public Const Humidifier As Integer = 31 '''<加湿器
			Public Const FanSpeed As Integer = 32 '''<FAN級数
			Public Const HeaterFlag As Integer = 33 '''<ドレンパン低温対応
			Public Const HeaterVolume As Integer = 34 '''<容量増加
			Public Const SortNo As Integer = 35 '''<SortNo

		End Class
		''' <summary>
		''' Equipment catalogue, used to look up indoor models, capacities, remote controllers and
		''' humidifiers, and passed to every IndoorDetails and OutdoorDetails built here.
		''' </summary>
		Private _equipment As EquipmentEntity

		Public Sub New(ByVal sheets As Midarel.St.UI.Forms.Control.SettingSheet, ByVal settings As Settings, ByVal equipment As EquipmentEntity)
			MyBase.New(sheets, settings)
			_equipment = equipment
		End Sub

		''' <summary>
		''' コピーが可能かどうかを取得する
		''' </summary>
		''' <value></value>
		''' <remarks></remarks>
		Public ReadOnly Property CanCopy() As Boolean
			Get
				' Copy clones the active row, so it has the same rule as editing: exactly one
				' selected row on an editable sheet type.
				Return CanEdit
			End Get
		End Property

		''' <summary>
		''' コピーする
		''' </summary>
		''' <remarks></remarks>
		Public Overrides Sub Copy()
			' The source unit is read from the Tag that SetData stored on the active row.
			Dim unit As IndoorSetting = DirectCast(MyBase.Sheets.Rows(MyBase.Sheets.ActivePosition.Row).Tag, IndoorSetting)

			Dim AddUnit As IndoorSetting = DirectCast(unit.Clone(), IndoorSetting)

			With MyBase.Sheets
				'開始番目と終了番目の間に空行のスペースを作成する。
				.MaxRows += 1

				'空行をセットする
				AddUnit.ModelID = Settings.ZoneSetting.GetNewUnitNo()
				' The copy gets a fresh unit number from the zone and an incremented name. Its
				' connection, group and drawing fields are then reset, so it starts unconnected
				' and ungrouped rather than sharing the source's outdoor unit or parent header.
				AddUnit.UnitName = StringUtils.IncrementString(unit.UnitName)
				AddUnit.OutdoorUnitNo = 0
				AddUnit.GroupType = 0
				AddUnit.ParentID = 0

				AddUnit.DrawKey = String.Empty
				AddUnit.DrawParentKey = String.Empty
				AddUnit.DrawOutdoorUnitNo = 0
				AddUnit.Row = 0
				AddUnit.Column = 0
				AddUnit.ChildIndex = 0

				' The copy is written to the new last row before it joins Children. Because both
				' go at the end, the row order and the list order still match.
				SetData(.MaxRows - 1, AddUnit)

				Settings.ZoneSetting.Children.Add(AddUnit)

				'追加された行を選択する
				.SetSelectedRange(.MaxRows - 1, .MaxRows - 1)
			End With
		End Sub

		''' <summary>
		''' 削除する
		''' </summary>
		''' <remarks></remarks>
		Public Overrides Sub Remove()
			Try
				' BeginUpdate here is always paired with EndUpdate in Finally, so redrawing
				' resumes even if a lookup or cast throws partway through.
				Me.Sheets.BeginUpdate()

				Dim startRow As Integer = Me.Sheets.GetSelectedTopRow()
				Dim endRow As Integer = Me.Sheets.GetSelectedBottomRow()

				Dim ranges() As GrapeCity.Win.ElTabelle.Range = Me.Sheets.GetSelectedRows()
				' The ranges are sorted with this instance as the comparer. The loop below relies
				' on that order, because each removed row shifts every later row up by one.
				Array.Sort(ranges, Me)

				Dim i As Integer = 0
				For Each selectedRange As GrapeCity.Win.ElTabelle.Range In ranges
					For rowIndex As Integer = selectedRange.TopRow To selectedRange.BottomRow
						' i counts the rows already removed, so rowIndex - i is where an
						' originally selected row sits now. For example, with rows 2 and 5
						' selected, row 2 is removed first and the old row 5 is then found at 5 -
						' 1 = 4.
						Dim targetRow As Row = Me.Sheets.Rows(rowIndex - i)
						Dim indoor As IndoorSetting = DirectCast(targetRow.Tag, IndoorSetting)

						' Before the unit is dropped, any link to its outdoor unit is undone: it
						' is disconnected and the outdoor unit's connected count is rechecked.
						Dim outdoor As OutdoorSetting = Me.Settings.OutdoorSettings.GetOutdoorSetting(indoor.OutdoorUnitNo)
						If (outdoor IsNot Nothing) Then
							Dim ods As New OutdoorDetails(outdoor, Settings, _equipment)

							'子機追加に存在すれば接続を解除
							ods.DisconnectIndoor(indoor)

							'接続台数のチェックをする
							ods.RemoveConnectedUnit()
						End If

						' When a header unit is deleted, its followers would otherwise point at a
						' missing parent. Resetting their GroupType and ParentID to 0 turns them
						' back into independent units.
						If indoor.GroupType = GroupType.Header Then
							For Each child As IndoorSetting In Settings.ZoneSetting.Children
								If child.GroupType = GroupType.Followor AndAlso child.ParentID = indoor.ModelID Then
									child.GroupType = 0
									child.ParentID = 0
								End If
							Next
						End If

						Me.Settings.ZoneSetting.Children.Remove(indoor)
						MyBase.Sheets.RemoveRow(targetRow.Index, 1, False)
						i += 1
					Next
				Next

				' The selection stays at the old top row if that row still exists. Otherwise it
				' moves to the new last row, which gives -1 when the sheet becomes empty.
				If startRow < MyBase.Sheets.MaxRows Then
					MyBase.Sheets.SetSelectedRange(startRow, startRow)
				Else
					MyBase.Sheets.SetSelectedRange(MyBase.Sheets.MaxRows - 1, MyBase.Sheets.MaxRows - 1)
				End If
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub

		''' <summary>
		''' 現在選択中の行の室内設定を取得する
		''' </summary>
		''' <returns>現在選択中の行の室内設定</returns>
		Public Function GetValue() As IndoorSetting
			Return GetValue(MyBase.Sheets.ActivePosition.Row)
		End Function

		''' <summary>
		''' 指定した行の室内設定を取得する
		''' </summary>
		''' <param name="rowIndex">任意の行インデックス</param>
		''' <returns>任意の行の室内設定</returns>
		Public Function GetValue(ByVal rowIndex As Integer) As IndoorSetting
			' Indexes outside 0 to MaxRows-1 return Nothing. This includes the -1 an empty
			' selection can give, so callers can pass an active row without checking it first.
			If rowIndex < 0 OrElse rowIndex > Sheets.MaxRows - 1 Then
				Return Nothing
			Else
				Return GetRowTag(Of IndoorSetting)(rowIndex)
			End If
		End Function

		''' <summary>
		'''値をシートに書き込む
		''' </summary>
		Public Sub SetValue()
			Try
				Me.Sheets.BeginUpdate()

				' The row count is set to the list size before filling, so SetData never needs to
				' grow the sheet here and no stale rows from an earlier listing remain.
				MyBase.Sheets.MaxRows = Settings.ZoneSetting.Children.Count

				Dim rowIndex As Integer = 0
				For Each indoor As IndoorSetting In Settings.ZoneSetting.Children
					Me.SetData(rowIndex, indoor)
					rowIndex += 1
				Next
				MyBase.Autofit()
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub
		''' <summary>
		'''データをシートに書き込む
		''' </summary>
		Public Sub SetData(ByVal row As Integer, ByVal indoor As IndoorSetting)
			' The sheet is grown only when the row lies past the end. Copy relies on this when it
			' writes to a row it has just added.
			If MyBase.Sheets.MaxRows - 1 < row Then
				MyBase.Sheets.MaxRows = row + 1
			End If

			Dim details As New IndoorDetails(indoor, Settings, _equipment)

			' The per-row combo editors are rebuilt before any values are written, so the stored
			' remote-control and humidifier numbers can be matched against this unit's own model
			' and capacity items.
			SetRemoteControlCombo(details.ModelType, row)
			SetHumidifierCombo(details.ModelType, details.CapacityNo, row)

			Sheets.SetValue(Columns.No, row, details.No)
			Sheets.SetValue(Columns.ModelName, row, details.CapacityName)
			Sheets.SetValue(Columns.Name, row, details.Name)
			Sheets.SetValue(Columns.Room, row, details.Room)
			Sheets.SetValue(Columns.Floor, row, details.Floor)
			Sheets.SetValue(Columns.CapacityAuto, row, details.CapacityAuto)
			Sheets.SetValue(Columns.CapacityCode, row, details.HorsePower)
			Sheets.SetValue(Columns.Group, row, details.GroupType)

			' The Header column shows the parent's name. The parent is looked up by ParentID on
			' every write rather than stored, so a deleted parent simply yields an empty cell.
			Dim parentUnit As IndoorSetting = Settings.ZoneSetting.GetIndoorSetting(details.ParentID)
			If parentUnit IsNot Nothing Then
				Sheets.SetValue(Columns.Header, row, parentUnit.UnitName)
			Else
				'親が削除されていた場合、空欄を設定
				Sheets.SetValue(Columns.Header, row, String.Empty)
			End If
			Sheets.SetValue(Columns.CoolingDry, row, details.CoolingDry)
			Sheets.SetValue(Columns.CoolingWet, row, details.CoolingWet)
			Sheets.SetValue(Columns.RoomHumidity, row, details.RoomHumidity)
			Sheets.SetValue(Columns.HeatingWet, row, details.HeatingWet)
			Sheets.SetValue(Columns.TotalCooling, row, details.TC)
			' An empty sensible-cooling or heating capacity is shown as "-".
			Sheets.SetValue(Columns.SensibleCooling, row, If(String.IsNullOrEmpty(details.SC), "-", details.SC))
			Sheets.SetValue(Columns.Heating, row, If(String.IsNullOrEmpty(details.HC), "-", details.HC))

			Sheets.SetValue(Columns.EquivalentToOutdoorLength, row, details.EquivalentToOutdoorLength)
			Sheets.SetValue(Columns.EquivalentToBranchLength, row, details.EquivalentPipeLength)
			Sheets.SetValue(Columns.ActualToOutdoorLength, row, details.ActualToOutdoorLength)
			Sheets.SetValue(Columns.ActualToBranchLength, row, details.ActualPipeLength)
			Sheets.SetValue(Columns.ActualToFSUnitLength, row, details.ActualToFSUnitLength)

			Sheets.SetValue(Columns.HeightDiff, row, details.HeightDiff)
			Sheets.SetValue(Columns.PipeSize, row, details.PipeSize)
			Sheets.SetValue(Columns.AirFlowSpeed, row, details.AirFlowSpeed)
			Sheets.SetValue(Columns.AirFlowVolume, row, details.AirFlowVolume)
			Sheets.SetValue(Columns.AirFlowVariation, row, details.AirFlowVariation)

			' A follower has no remote controllers of its own. It shows its parent's remote
			' controls, with the combo rebuilt for the parent's model type so that the parent's
			' numbers appear among the items.
			If details.GroupType <> GroupType.Followor Then
				Sheets.SetValue(Columns.RemoteControl1, row, details.RemoteControl1No)
				Sheets.SetValue(Columns.RemoteControl2, row, details.RemoteControl2No)
			Else
				'親機の値を表示する
				If parentUnit IsNot Nothing Then
					SetRemoteControlCombo(CInt(parentUnit.ModelType), row)
					Sheets.SetValue(Columns.RemoteControl1, row, parentUnit.RemoteControl1No)
					Sheets.SetValue(Columns.RemoteControl2, row, parentUnit.RemoteControl2No)
				Else
					'親機がない場合0
					Sheets.SetValue(Columns.RemoteControl1, row, 0)
					Sheets.SetValue(Columns.RemoteControl2, row, 0)
				End If
			End If

			Sheets.SetValue(Columns.PMVFlag, row, details.IsPmv)
			Sheets.SetValue(Columns.PMVPos, row, details.PmvPosition)
			Sheets.SetValue(Columns.PMVHeight, row, details.PmvHeight)
			Sheets.SetValue(Columns.Humidifier, row, details.HumidifierNo)
			Sheets.SetValue(Columns.FanSpeed, row, details.FanSpeed)
			Sheets.SetValue(Columns.HeaterFlag, row, details.HasHeater)
			Sheets.SetValue(Columns.HeaterVolume, row, details.HeaterVolume)

			' The Tag is the link from a row back to its setting. GetValue, Copy, Remove, Up, Down
			' and the totals all read it.
			Sheets.Rows(row).Tag = indoor
		End Sub

		''' <summary>
		''' 選択中のセルを下に移動する
		''' </summary>
		Public Sub Down()
			Try
				Me.Sheets.BeginUpdate()

				Dim startRow As Integer = MyBase.Sheets.GetSelectedTopRow()
				Dim endRow As Integer = MyBase.Sheets.GetSelectedBottomRow()

				'直後の台を直前へ移動する
				Dim indoor As IndoorSetting = DirectCast(MyBase.Sheets.Rows(endRow + 1).Tag, IndoorSetting)
				Me.Settings.ZoneSetting.Children.Remove(indoor)
				Me.Settings.ZoneSetting.Children.Insert(startRow, indoor)

				'入れ替わり対象の機器情報のみ変更
				For rowindex As Integer = startRow To endRow + 1
					SetData(rowindex, DirectCast(Settings.ZoneSetting.Children(rowindex), IndoorSetting))
				Next

				MyBase.Sheets.ActivePosition = New Position(MyBase.Sheets.ActivePosition.Column, startRow + 1)

				MyBase.Sheets.UIReSelection(New GrapeCity.Win.ElTabelle.Range(0, startRow + 1, MyBase.Sheets.MaxColumns - 1, endRow + 1, RangeStyle.Row))
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub

		''' <summary>
		''' 選択中のセルを上に移動する
		''' </summary>
		Public Sub Up()
			Try
				Me.Sheets.BeginUpdate()

				Dim startRow As Integer = MyBase.Sheets.GetSelectedTopRow()
				Dim endRow As Integer = MyBase.Sheets.GetSelectedBottomRow()

				'直前の台を直後へ移動する
				Dim indoor As IndoorSetting = DirectCast(MyBase.Sheets.Rows(startRow - 1).Tag, IndoorSetting)
				Settings.ZoneSetting.Children.Remove(indoor)
				Settings.ZoneSetting.Children.Insert(endRow, indoor)

				'入れ替わり対象の機器情報のみ変更
				For rowindex As Integer = startRow - 1 To endRow
					SetData(rowindex, DirectCast(Settings.ZoneSetting.Children(rowindex), IndoorSetting))
				Next

				MyBase.Sheets.ActivePosition = New Position(MyBase.Sheets.ActivePosition.Column, startRow - 1)

				MyBase.Sheets.UIReSelection(New GrapeCity.Win.ElTabelle.Range(0, startRow - 1, MyBase.Sheets.MaxColumns - 1, endRow - 1, RangeStyle.Row))
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub

		''' <summary>
		'''接続された情報をシートに書き込む
		''' </summary>
		''' <param name="unitNo"></param>
		Public Sub SetListConnected(ByVal unitNo As Integer)
			Try
				Me.Sheets.BeginUpdate()

				Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(unitNo)

				' For an unknown outdoor unit number the sheet is left as it was. The Finally
				' block still ends the update.
				If outdoor Is Nothing Then
					Return
				End If

				' Rows follow the outdoor unit's list of connected indoor numbers rather than the
				' zone order. Each number is resolved to its setting through the zone.
				MyBase.Sheets.MaxRows = outdoor.ConnectedIndoor.Count

				For i As Integer = 0 To outdoor.ConnectedIndoor.Count - 1
					Dim indoorNo As Integer = outdoor.ConnectedIndoor(i)
					Me.SetData(i, Settings.ZoneSetting.GetIndoorSetting(indoorNo))
				Next
				MyBase.Autofit()
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub

		''' <summary>
		''' 登録可能な情報をシートに書き込む
		''' </summary>
		Public Sub SetListSelectable()
			Try
				Me.Sheets.BeginUpdate()

				Dim j As Integer = 0
				' The sheet is first sized for every unit so that SetData never grows it. After
				' the loop it is trimmed to j, the count of units with no outdoor unit
				' (OutdoorUnitNo of 0 or less).
				Sheets.MaxRows = Settings.ZoneSetting.Children.Count

				For Each indoor As IndoorSetting In Settings.ZoneSetting.Children
					If indoor.OutdoorUnitNo <= 0 Then
						Me.SetData(j, indoor)
						j += 1
					End If
				Next

				Sheets.MaxRows = j

				MyBase.Autofit()
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub

		''' <summary>
		''' リモコンコンボボックスを生成する
		''' </summary>
		''' <param name="modelNo">機器No</param>
		Public Sub SetRemoteControlCombo(ByVal modelNo As Integer, ByVal row As Integer)
			' If the model is not found, the combo is left with only its first item.
			Dim model As IndoorModel = _equipment.GetIndoorModel(modelNo)


			For colIndex As Integer = Columns.RemoteControl1 To Columns.RemoteControl2
				' Each cell gets its own clone of the column's editor, so the item lists of
				' different rows do not affect one another.
				Dim editor As SuperiorComboEditor = DirectCast(MyBase.Sheets.Columns(colIndex).Editor.DeepClone(), SuperiorComboEditor)
				If editor.Items.Count > 1 Then
					' This loop strips every item except the first. Each pass removes index rev -
					' k, which is always 1. With 4 items, index 1 is removed three times and only
					' item 0 is left.
					Dim k As Integer = 0
					For rev As Integer = 1 To editor.Items.Count - 1
						editor.Items.RemoveAt(rev - k)
						k += 1
					Next
				End If

				' One item is added per remote controller of the model. The item's value is the
				' controller number, which matches the number written by SetData because
				' ValueAsIndex is off.
				Dim items As New List(Of ComboItem)
				If model IsNot Nothing Then
					For Each remote As RemoteController In model.Remote
						Dim item As New ComboItem With {.Content = remote.Name, .Value = remote.No}
						items.Add(item)
					Next
				End If

				editor.Items.AddRange(items.ToArray())
				editor.Editable = False
				editor.SortOrder = System.Windows.Forms.SortOrder.None
				editor.ValueAsIndex = False

				MyBase.Sheets(colIndex, row).Editor = editor
			Next
		End Sub

		''' <summary>
		''' 加湿器コンボボックスを生成する
		''' </summary>
		''' <param name="modelNo">機種No</param>
		''' <param name="capacityNo">容量No</param>
		''' <param name="row">行</param>
		''' <remarks></remarks>
		Public Sub SetHumidifierCombo(ByVal modelNo As Integer, ByVal capacityNo As Integer, ByVal row As Integer)
			Dim model As IndoorModel = _equipment.GetIndoorModel(modelNo)
			Dim colIndex As Integer = Columns.Humidifier
			' This builds a per-cell clone of the column's editor, which keeps only its first item
			' as in SetRemoteControlCombo.
			Dim editor As SuperiorComboEditor = DirectCast(MyBase.Sheets.Columns(colIndex).Editor.DeepClone(), SuperiorComboEditor)
			If editor.Items.Count > 1 Then
				Dim k As Integer = 0
				For rev As Integer = 1 To editor.Items.Count - 1
					editor.Items.RemoveAt(rev - k)
					k += 1
				Next
			End If

			Dim items As New List(Of ComboItem)
			Dim capacity As IndoorCapacity
			If model IsNot Nothing Then
				capacity = _equipment.GetIndoorCapacity(modelNo, capacityNo)
				If capacity IsNot Nothing Then
					For Each remote As HumidifierEntity In model.Humidifiers
						'温度容量ランクを含む場合、許可する
						If remote.CapacityRank.Contains(capacity.CapacityRank) Then
							Dim item As New ComboItem With {.Content = remote.Name, .Value = remote.No}
							items.Add(item)
						End If
					Next
				End If
			End If

			editor.Items.AddRange(items.ToArray())
			editor.Editable = False
			editor.SortOrder = System.Windows.Forms.SortOrder.None
			editor.ValueAsIndex = False

			MyBase.Sheets(colIndex, row).Editor = editor
		End Sub

		''' <summary>
		'''選択されているすべての室内の馬力を合計する
		''' </summary>
		Public Sub GetTotalHorsePower(ByRef totalHp As Double, ByRef totalCount As Integer)
			' Every row in the selected ranges is counted, and only rows with a setting add
			' horsepower to the total.
			Dim ranges As New List(Of GrapeCity.Win.ElTabelle.Range)(Sheets.GetSelectedRows())
			ranges.Sort(Me)

			totalHp = 0
			totalCount = 0
			For Each selectedRange As GrapeCity.Win.ElTabelle.Range In ranges
				For rowIndex As Integer = selectedRange.TopRow To selectedRange.BottomRow
					Dim indoor As IndoorSetting = DirectCast(MyBase.Sheets.Rows(rowIndex).Tag, IndoorSetting)
					Dim details As IndoorDetails = New IndoorDetails(indoor, Settings, _equipment)

					If indoor IsNot Nothing Then
						totalHp += details.HorsePower
					End If
					totalCount += 1
				Next
			Next
		End Sub

		''' <summary>
		''' 全外気処理機を求める
		''' </summary>
		Public Function GetFreshAirTotalHP(ByRef height1 As Double, ByRef height2 As Double, ByRef freshAirTotalHp As Double, ByRef freshAirtotalCount As Integer) As Boolean
			Return GetModelTotalHP(ModelTypes.FreshAir, height1, height2, freshAirTotalHp, freshAirtotalCount)
		End Function

		''' <summary>
		''' 温水ユニットを求める
		''' </summary>
		Public Function GetHotWaterTotalHP(ByRef height1 As Double, ByRef height2 As Double, ByRef hotWaterTotalHp As Double, ByRef hotWaterTotalCount As Integer) As Boolean
			Return GetModelTotalHP(ModelTypes.HotWater, height1, height2, hotWaterTotalHp, hotWaterTotalCount)
		End Function

		''' <summary>
		''' This sums horsepower over the selected rows whose model type matches. The height
		''' differences of the first and second matching units go to height1 and height2. A third
		''' match returns False at once, with the totals covering only the first two. Height values
		''' the caller passed in are kept when fewer than two units match.
		''' </summary>
		Private Function GetModelTotalHP(ByVal modelType As ModelTypes, ByRef height1 As Double, ByRef height2 As Double, ByRef totalHp As Double, ByRef totalCount As Integer) As Boolean
			Dim ranges As New List(Of GrapeCity.Win.ElTabelle.Range)(Sheets.GetSelectedRows())
			ranges.Sort(Me)

			totalHp = 0
			totalCount = 0
			For Each selectedRange As GrapeCity.Win.ElTabelle.Range In ranges
				For rowIndex As Integer = selectedRange.TopRow To selectedRange.BottomRow
					Dim indoor As IndoorSetting = Me.GetValue(rowIndex)
					If indoor IsNot Nothing AndAlso indoor.ModelType = modelType Then
						Dim details As IndoorDetails = New IndoorDetails(indoor, Me.Settings, _equipment)

						totalHp += details.HorsePower
						Select Case totalCount
							Case 0
								height1 = details.HeightDiff
							Case 1
								height2 = details.HeightDiff
							Case Else
								Return False
						End Select

						totalCount += 1
					End If
				Next
			Next

			Return True
		End Function

		''' <summary>
		''' シートをクリア時の室内の連結色をクリアする
		''' </summary>
		''' <param name="outdoorNo">室外No</param>
		''' <remarks></remarks>
		Public Sub ChangeConnectedColor(ByVal outdoorNo As Integer)
			Dim ss As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
			For rowIndex As Integer = 0 To Sheets.MaxRows - 1
				Dim indoor As IndoorSetting = GetValue(rowIndex)
				' Rows whose drawn outdoor unit number equals outdoorNo are highlighted, and all
				' other rows get the normal window colour.
				Sheets.Rows(rowIndex).BackColor = If(indoor.DrawOutdoorUnitNo = outdoorNo, Color.Aquamarine, SystemColors.Window)

			Next
		End Sub
		''' <summary>
		''' Number formats and header unit labels are reapplied inside one update block, so the
		''' sheet repaints once after the view options change.
		''' </summary>
		Public Sub ChangeSheetStyle()
			Try
				Me.Sheets.BeginUpdate()

				ChangeCellDigits()
				ChangeHeaderUnits()
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub
		Private Sub ChangeCellDigits()
			Dim colList As New List(Of Integer)
			' The pipe lengths and height difference, and the PMV height.
			For i As Integer = Columns.EquivalentToOutdoorLength To Columns.HeightDiff
				colList.Add(i)
			Next
			colList.Add(Columns.PMVHeight)

			' The mask has the integer part, plus a fraction only when decimals are set. For
			' example, DecimalDigit 2 gives "0".PadLeft(2, "0"c) = "00", so the mask is
			' "########0.00". DecimalDigit 0 keeps "########0".
			Dim mask As String = "########0"
			If Settings.OptionSetting.View.DecimalDigit <> 0 Then
				mask &= "." & "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0"c)
			End If

			For Each c As Integer In colList
				Dim editor As NumberEditor = DirectCast(Sheets.Columns(c).Editor, NumberEditor)

				' A new NumberFormat is built for both display and editing. Only the mask changes,
				' and the existing prefixes, suffixes and zero and null texts are copied over.
				editor.DisplayFormat = New NumberFormat(mask, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
				editor.Format = New NumberFormat(mask, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
				Sheets.Columns(c).Editor = editor
			Next
		End Sub
		Private Sub ChangeHeaderUnits()
			Dim v As ViewOptionEntity = Settings.OptionSetting.View
			' The map groups header cells by the unit enum value to show. Each caption is passed
			' through the helper together with that unit, so all columns that share a unit are
			' labelled alike.
			Dim targetHeaderAddress As New GenericMultiMap(Of [Enum], Position)

			' Positions are (column, header row). The length columns and PMVHeight take the unit on
			' header row 1, while the others, including HeightDiff, use row 0.
			targetHeaderAddress.Add(v.TemperatureUnit, New Position(Columns.CoolingDry, 0))
			targetHeaderAddress.Add(v.TemperatureUnit, New Position(Columns.CoolingWet, 0))
			targetHeaderAddress.Add(v.TemperatureUnit, New Position(Columns.HeatingWet, 0))
			targetHeaderAddress.Add(v.CapacityUnit, New Position(Columns.TotalCooling, 0))
			targetHeaderAddress.Add(v.CapacityUnit, New Position(Columns.SensibleCooling, 0))
			targetHeaderAddress.Add(v.CapacityUnit, New Position(Columns.Heating, 0))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.EquivalentToOutdoorLength, 1))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.ActualToOutdoorLength, 1))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.EquivalentToBranchLength, 1))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.ActualToBranchLength, 1))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.ActualToFSUnitLength, 1))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.HeightDiff, 0))
			targetHeaderAddress.Add(v.LengthUnit, New Position(Columns.PMVHeight, 1))
			targetHeaderAddress.Add(v.PowerUnit, New Position(Columns.CapacityCode, 0))

			Dim helper As New SheetHeaderHelper()
			For Each key As [Enum] In targetHeaderAddress.Keys
				For Each headerPosition As Position In targetHeaderAddress(key)
					Sheets.ColumnHeaders(headerPosition.Column, headerPosition.Row).Caption _
					= helper.GetTextWithUnit(Sheets.ColumnHeaders(headerPosition.Column, headerPosition.Row).Caption, key)
				Next
			Next
		End Sub
		''' <summary>
		''' Each row is re-rendered from its own Tag, picking up changes in the settings or
		''' catalogue without rebuilding the list or changing row order.
		''' </summary>
		Public Sub ResetValue()
			Try
				Me.Sheets.BeginUpdate()
				For i As Integer = 0 To Me.Sheets.MaxRows - 1
					Me.SetData(i, Me.GetValue(i))
				Next
			Finally
				Me.Sheets.EndUpdate()
			End Try
		End Sub
		''' <summary>
		''' Each model type among the selected units appears once.
		''' </summary>
		Public Function GetSelectedIndoorTypes() As IEnumerable(Of ModelTypes)
			Return GetSelectedIndoors().Select(Function(indoor) indoor.ModelType).Distinct()
		End Function
		''' <summary>
		''' 選択されているすべての室内設定を取得する。
		''' </summary>
		Public Iterator Function GetSelectedIndoors() As IEnumerable(Of IndoorSetting)
			For Each selectedRange As GrapeCity.Win.ElTabelle.Range In Sheets.GetSelectedRows()
				For i As Integer = selectedRange.TopRow To selectedRange.BottomRow
					Dim indoor As IndoorSetting = GetValue(i)
					If indoor IsNot Nothing Then
						Yield indoor
					End If
				Next
			Next
		End Function
		Public ReadOnly Property CanAdd() As Boolean
			Get
				' The connect and select sheet types only display units, so adding is disabled
				' there.
				If Sheets.SheetType = SettingSheet.SheetTypes.IndoorConnect _
				OrElse Sheets.SheetType = SettingSheet.SheetTypes.IndoorSelect Then
					Return False
				Else
					Return True
				End If
			End Get
		End Property
		''' <summary>
		''' セルが選択されている状態で編集できるかどうかを取得する
		''' </summary>
		Public ReadOnly Property CanEdit() As Boolean
			Get
				'ServerのIndoorサブ一覧表示された時
				If Sheets.SheetType = SettingSheet.SheetTypes.IndoorConnect _
				OrElse Sheets.SheetType = SettingSheet.SheetTypes.IndoorSelect Then
					Return False
				Else
					Dim startRow As Integer = Sheets.GetSelectedTopRow()
					Dim endRow As Integer = Sheets.GetSelectedBottomRow()

					' Editing needs a non-empty selection whose top and bottom row are the same,
					' meaning exactly one row.
					Return Not (startRow < 0 Or endRow < 0 Or startRow <> endRow)
				End If
			End Get
		End Property

		''' <summary>
		'''選択されている行を削除できるかどうかを取得する
		''' </summary>
		Public ReadOnly Property CanRemove() As Boolean
			Get
				'ServerのIndoorサブ一覧表示された時
				If Sheets.SheetType = SettingSheet.SheetTypes.IndoorConnect _
				OrElse Sheets.SheetType = SettingSheet.SheetTypes.IndoorSelect Then
					Return False
				Else
					Dim startRow As Integer = Sheets.GetSelectedTopRow()
					Dim endRow As Integer = Sheets.GetSelectedBottomRow()
					' Removal needs only some selection. Several rows or ranges are allowed, as
					' handled in Remove.
					Return Not (startRow < 0 Or endRow < 0)
				End If
			End Get
		End Property

		''' <summary>
		'''選択されている行を１行上へ移動できるかどうかを取得する
		''' </summary>
		Public ReadOnly Property CanUp() As Boolean
			Get
				' Up moves the row above the selection, so it is blocked when the selection
				' already touches the first row.
				Return Not Sheets.IsSelectedTopRow()
			End Get
		End Property

		''' <summary>
		'''選択されている行を１行下へ移動できるかどうかを取得する
		''' </summary>
		Public ReadOnly Property CanDown() As Boolean
			Get
				' Down moves the row below the selection, so it is blocked when the selection
				' already touches the last row.
				Return Not Sheets.IsSelectedBottomRow()
			End Get
		End Property
	End Class
End Namespace
