' Zeroes the single largest pipe length or height difference of an outdoor system, at the position
' named by an AppliedToFix value. ResetMostLargestValue dispatches to one private reset per
' position. The unit-wide resets collect the outdoor unit and its children from MapRepository,
' sort them with a descending comparison and reset the first. The outdoor-to-outdoor resets choose
' among fixed fields of OutdoorDetails directly. When the EquivalentFactorCheck option is on,
' clearing an actual or equivalent length also clears its counterpart.
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Entity 
	''' <summary>
	''' 配管長の初期化処理を実行する機能を提供します。
	''' </summary>
	Public Class SystemValueInitializer

		' 集約情報
		Private _settings As Settings
		' 設備機器情報
		Private _equipment As EquipmentEntity

		''' <summary>
		''' インスタンスを初期化します。
		''' </summary>
		''' <param name="settings">ソリューション集約情報。</param>
		''' <param name="equipment">設備機器情報。</param>
		Public Sub New(ByVal settings As Settings, _
					   ByVal equipment As EquipmentEntity)

			Me._settings = settings
			Me._equipment = equipment

		End Sub

		''' <summary>
		''' 配管長の保証を行う場合、最も大きい値をリセットします。
		''' </summary>
		''' <param name="fixPoint">配管長の保証を行う位置。</param>
		''' <param name="outdoorDetail">確認を行う室外機詳細設定情報。</param>
		Public Sub ResetMostLargestValue(ByVal outdoorDetail As OutdoorDetails, _
										 ByVal fixPoint As AppliedToFix)

			Select Case fixPoint
				Case AppliedToFix.Actual
					Me.ResetMostLongestActualLength(outdoorDetail)

				Case AppliedToFix.Equivalent
					Me.ResetMostLongestEquivalentLength(outdoorDetail)

				Case AppliedToFix.HeightDiff
					Me.ResetMostLargestHeightDiff(outdoorDetail)

				Case AppliedToFix.OutdoorEquivalent
					Me.ResetMostLongestOutdoorEquivalentLength(outdoorDetail)

				Case AppliedToFix.OutdoorHeightDiff
					Me.ResetMostLargestOutdoorHeightDiff(outdoorDetail)

				Case AppliedToFix.IndoorHeightDiff
					Me.ResetMostLargestIndoorHeightDiff(outdoorDetail)

				Case Else
					' AppliedToFix values that have no reset here are rejected with
					' ArgumentException.
					Throw New ArgumentException("初期化を実行できない位置です。", "fixPoint")

			End Select

		End Sub

		''' <summary>
		''' 最も長い実長をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		Private Sub ResetMostLongestActualLength(ByVal outdoorDetail As OutdoorDetails)

			' Comparing right against left puts the longest actual length first. For example,
			' lengths 10, 25 and 15 sort to 25, 15, 10, and the unit with 25 is zeroed.
			Me.ResetFirstUnit(outdoorDetail, _
							  Function(left As IUnit, right As IUnit) _
							  right.ActualPipeLength.CompareTo(left.ActualPipeLength), _
							  Sub(unit As IUnit)
								  unit.ActualPipeLength = 0
								  ' With EquivalentFactorCheck on, the two lengths are kept
								  ' together, so the equivalent length is cleared as well.
								  If Me._settings.OptionSetting.Specify.EquivalentFactorCheck Then
									  unit.EquivalentPipeLength = 0
								  End If
							  End Sub)

		End Sub

		''' <summary>
		''' 最も長い相当長をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		Private Sub ResetMostLongestEquivalentLength(ByVal outdoorDetail As OutdoorDetails)

			' Mirror of ResetMostLongestActualLength: the longest equivalent length is zeroed, and
			' with EquivalentFactorCheck on its actual length is zeroed too.
			Me.ResetFirstUnit(outdoorDetail, _
						  Function(left As IUnit, right As IUnit) _
						  right.EquivalentPipeLength.CompareTo(left.EquivalentPipeLength), _
						  Sub(unit As IUnit)
							  unit.EquivalentPipeLength = 0
							  If Me._settings.OptionSetting.Specify.EquivalentFactorCheck Then
								  unit.ActualPipeLength = 0
							  End If
						  End Sub)

		End Sub

		''' <summary>
		''' 最も大きい高低差をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		Private Sub ResetMostLargestHeightDiff(ByVal outdoorDetail As OutdoorDetails)

			' An indoor unit with a nonzero height difference sorts before the outdoor unit, and
			' an indoor unit at zero sorts after it.
			Dim compareIndoorToOutdoor = Function(indoor As IUnit, outdoor As IUnit) _
											 If(DirectCast(indoor, IndoorDetails).HeightDiff <> 0, -1, 1)
			' Indoor units are ordered by absolute HeightDiff, largest first. The outdoor unit
			' sits after every nonzero indoor unit but before the zero ones, and other unit types
			' go last, ordered by UnitDataType. For example, indoor units at -8, 3 and 0 sort as
			' -8, 3, outdoor, 0, so -8 is cleared. If every indoor unit is at 0, the outdoor unit
			' comes first and its largest outdoor height difference is cleared instead.
			Me.ResetFirstUnit(outdoorDetail, _
						  Function(left As IUnit, right As IUnit) _
						  If(left.UnitDataType = DataType.Indoor, _
									   If(right.UnitDataType = DataType.Indoor, _
										  Math.Abs(DirectCast(right, IndoorDetails).HeightDiff).CompareTo(Math.Abs(DirectCast(left, IndoorDetails).HeightDiff)), _
										  If(right.UnitDataType = DataType.Outdoor, compareIndoorToOutdoor(left, right), -1)), _
									   If(left.UnitDataType = DataType.Outdoor, _
										  If(right.UnitDataType = DataType.Indoor, _
											 -compareIndoorToOutdoor(right, left), If(right.UnitDataType = DataType.Outdoor, 0, -1)), _
										  If(right.UnitDataType = DataType.Indoor OrElse right.UnitDataType = DataType.Outdoor, _
											 1, left.UnitDataType.CompareTo(right.UnitDataType)))), _
						  Sub(unit As IUnit)
							  ' A unit of any other type at the front leaves every value
							  ' unchanged.
							  If unit.UnitDataType = DataType.Indoor Then
								  DirectCast(unit, IndoorDetails).HeightDiff = 0
							  ElseIf unit.UnitDataType = DataType.Outdoor Then
								  Me.ResetMostLargestOutdoorHeightDiff(outdoorDetail)
							  End If
						  End Sub)

		End Sub

		''' <summary>
		''' 最も長い室外機間相当長をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		Private Sub ResetMostLongestOutdoorEquivalentLength(ByVal outdoorDetail As OutdoorDetails)

			' The four outdoor pipe lengths and the two T-shape lengths compete together. The one
			' with the largest equivalent length is cleared, and List.Sort breaks ties in no fixed
			' order.
			Dim pipeLengths As New List(Of PipeLengthEntity)() From { _
				outdoorDetail.OutdoorLa, outdoorDetail.OutdoorLb, _
				outdoorDetail.OutdoorLc, outdoorDetail.OutdoorLd, _
				outdoorDetail.TShapeLA, outdoorDetail.TShapeLB _
				}
			pipeLengths.Sort(Function(left As PipeLengthEntity, right As PipeLengthEntity) _
									right.Equivalent.CompareTo(left.Equivalent))
			pipeLengths(0).Equivalent = 0
			If Me._settings.OptionSetting.Specify.EquivalentFactorCheck Then
				pipeLengths(0).Actual = 0
			End If

		End Sub

		Private Sub ResetMostLargestOutdoorHeightDiff(ByVal outdoorDetail As OutdoorDetails)
			' 室外機間高低差は、初期化では常に絶対値の最も長い数値をリセットします。

			Dim absHeightAb As Double = Math.Abs(outdoorDetail.HightAB)
			Dim absHeightAc As Double = Math.Abs(outdoorDetail.HightAC)
			Dim absHeightAd As Double = Math.Abs(outdoorDetail.HightAD)

			' Skipped only when all three absolute values are zero; otherwise exactly one height
			' is cleared.
			If absHeightAb <> 0 OrElse _
			   absHeightAb <> absHeightAc OrElse _
			   absHeightAc <> absHeightAd Then
				' Ties go to the later field. With absolute values 4, 4 and 2 the AB test fails
				' and AC is cleared, and with 5, 3 and 5 AD is cleared. With AB -5, AC 3 and AD 4,
				' AB is cleared.
				If absHeightAb > absHeightAc Then

					If absHeightAb > absHeightAd Then
						outdoorDetail.HightAB = 0
					Else
						outdoorDetail.HightAD = 0
					End If

				Else

					If absHeightAc > absHeightAd Then
						outdoorDetail.HightAC = 0
					Else
						outdoorDetail.HightAD = 0
					End If

				End If

			End If
		End Sub

		''' <summary>
		''' 最も長い室内機間高低差をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		Private Sub ResetMostLargestIndoorHeightDiff(ByVal outdoorDetail As OutdoorDetails)

			' 室内機間高低差の絶対値が大きいものを０に
			Dim indoors As New List(Of IndoorDetails)(outdoorDetail.ConnectedIndoorDetails)
			' Only the copy is sorted, so the order of the connected collection is untouched. With
			' no connected indoor units nothing is reset.
			If indoors.Count > 0 Then
				indoors.Sort(Function(left As IndoorDetails, right As IndoorDetails) _
									Math.Abs(right.HeightDiff).CompareTo(Math.Abs(left.HeightDiff)))
				' If even the largest absolute HeightDiff is zero, every indoor unit is at zero,
				' so the largest absolute PmvHeight is cleared instead. For example, HeightDiff
				' values 0 and 0 with PmvHeight values 2 and -5 clear the -5.
				If indoors(0).HeightDiff = 0 Then
					indoors.Sort(Function(left As IndoorDetails, right As IndoorDetails) _
										Math.Abs(right.PmvHeight).CompareTo(Math.Abs(left.PmvHeight)))
					indoors(0).PmvHeight = 0
				Else
					indoors(0).HeightDiff = 0
				End If
			End If

		End Sub

		''' <summary>
		''' 初期化の対象とする要素をリセットします。
		''' </summary>
		''' <param name="outdoorDetail">リセットの対象とする室外機詳細設定情報。</param>
		''' <param name="comparison">判定基準。</param>
		''' <param name="resetAction">リセット処理。</param>
		Private Sub ResetFirstUnit(ByVal outdoorDetail As OutdoorDetails, _
								   ByVal comparison As Comparison(Of IUnit), _
								   ByVal resetAction As Action(Of IUnit))

			' The outdoor unit itself is always the first element, followed by the children from
			' MapRepository, so the list is never empty and units(0) exists after sorting.
			Dim units As New List(Of IUnit)() From {outdoorDetail}
			Dim mapRepository As New Controller.MapRepository(Me._settings, Me._equipment)
			units.AddRange(mapRepository.GetChildren(outdoorDetail, True))
			' Every caller passes a comparison written right against left, so the sort is
			' descending and resetAction receives the unit with the largest value.
			units.Sort(comparison)
			resetAction.Invoke(units(0))

		End Sub

	End Class

End Namespace
