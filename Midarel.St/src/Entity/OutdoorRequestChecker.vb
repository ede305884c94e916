' Validates outdoor-unit connections against capacity, count, model-support and branching rules,
' and rolls back state changes when a check fails or the user declines. Both public Check
' overloads build CheckTarget entries and hand them to CheckOutdoors. CheckOutdoors snapshots the
' settings through a StateSolver, runs CheckOutdoorConnecting for each target, then runs the
' FS-unit and joint checks over the whole settings. Hard failures are thrown as exceptions
' carrying message text or a message number. A branch-capacity overrun only sets a flag, which
' ends in a Yes/No confirmation. The snapshot is undone on any exception and on any answer other
' than Yes.
Option Explicit On
Option Infer Off
Option Strict On
Imports Midarel.Entity
Imports Midarel.St.Memento

Namespace Entity 
	''' <summary>
	''' 室外機に設定される接続台数が基準値を満たしているかをチェックする機能を提供します。
	''' </summary>
	Public Class OutdoorRequestChecker
		''' <summary>
		''' 調査対象とする要素を表します。
		''' </summary>
		Public Class CheckTarget

			''' <summary>
			''' 室外機設定情報を取得します。
			''' </summary>
			Public Property Outdoor As OutdoorSetting

			''' <summary>
			''' 追加または削除される室内機連番を取得します。
			''' </summary>
			''' <remarks>
			''' <see cref="IsAdd"/> と組み合わせて動作します。
			''' <see cref="IsAdd"/> = True の場合は、追加される室内機の連番を示し、
			''' <see cref="IsAdd"/> = False の場合は、削除される室内機の連番を示します。
			''' </remarks>
			Public Property IndoorNo As IEnumerable(Of Int32)

			''' <summary>
			''' <see cref="IndoorNo"/> の属性情報を取得します。
			''' </summary>
			''' <remarks>
			''' True の場合は追加、False の場合は削除を示します。
			''' <see cref="IndoorNo"/>
			''' を参照してください。
			''' </remarks>
			Public Property IsAdd As Boolean

		End Class

		' 集約情報を確保
		Private _settings As Settings

		' 設備機器情報を受け取る
		Private _equipment As EquipmentEntity

		' メッセージ管理
		Private _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

		''' <summary>
		''' インスタンスを生成します。
		''' </summary>
		''' <param name="settings">集約情報。</param>
		''' <param name="equipment">設備機器情報。</param>
		''' <param name="messageManager">メッセージを管理するオブジェクト。</param>
		Public Sub New(ByVal settings As Settings, _
					   ByVal equipment As EquipmentEntity, _
					   ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)

			Me._settings = settings
			Me._equipment = equipment
			Me._messageManager = messageManager

		End Sub

		''' <summary>
		''' すべての室外機の能力を確認します。
		''' </summary>
		''' <returns>処理を継続する場合は True、中断した場合は False を返します。</returns>
		''' <exception cref="ApplicationException">接続台数に関する問題が発生しました。</exception>
		''' <exception cref="Calculater.ExceedPowerException">能力を超過しました。</exception>
		Public Function Check() As Boolean

			' Every outdoor unit in the settings becomes a target with IndoorNo left as Nothing
			' and IsAdd False. No indoor numbers are passed, and the support check for added
			' indoor units is skipped.
			Dim targets As New List(Of CheckTarget)
			For Each outdoor As OutdoorSetting In Me._settings.OutdoorSettings
				targets.Add(New CheckTarget() With {
							.Outdoor = outdoor})
			Next
			Return CheckOutdoors(targets)

		End Function

		''' <summary>
		''' 室外機能力の基準値を満たしているかチェックし、問題が発生した場合、例外をスローします。
		''' </summary>
		''' <param name="outdoor">調査対象の室外機設定情報。</param>
		''' <param name="indoorNo">追加または削除される室内機連番。<paramref name="isAdd"/> の値に応じて処理内容が変化します。</param>
		''' <param name="isAdd">対象となる室内機を追加する場合は True。削除する場合は False を示します。</param>
		''' <returns>処理を継続する場合は True、中断した場合は False を返します。</returns>
		''' <exception cref="ApplicationException">接続台数に関する問題が発生しました。</exception>
		''' <exception cref="Calculater.ExceedPowerException">能力を超過しました。</exception>
		Public Function Check(ByVal outdoor As OutdoorSetting, _
							  ByVal indoorNo As IEnumerable(Of Int32), _
							  ByVal isAdd As Boolean) As Boolean

			' Checks one outdoor unit together with the indoor numbers being added or removed. The
			' FS-unit and joint checks in CheckOutdoors still run over the whole settings.
			Return CheckOutdoors(New CheckTarget() {
								 New CheckTarget() With {
								 .Outdoor = outdoor,
								 .IndoorNo = indoorNo,
								 .IsAdd = isAdd}})

		End Function

		Private Function CheckOutdoors(ByVal targets As IEnumerable(Of CheckTarget)) As Boolean

			' 状態を切り替えることがあるので記憶
			Dim stateSolver As StateSolver(Of ViewState) = Me.StoreToken()
			Try
				' Passed ByRef to each target check and only ever set to True. Once any target
				' exceeds its branch capacity the flag stays set, so the user is asked once at
				' most.
				Dim isConfirm As Boolean = False
				For Each target As CheckTarget In targets
					Me.CheckOutdoorConnecting(target, isConfirm)
				Next
				' These two checks run only after every target has passed, because any earlier
				' exception leaves the loop.
				Me.CheckFSUnitConnecting()
				Me.CheckJointConnecting()
				' The confirmation comes after all hard checks, so the user is never asked about a
				' connection that has already been rejected.
				If isConfirm Then

					Dim result As DialogResult = _
						Me._messageManager.Show(609, _
												MessageBoxButtons.YesNo, MessageBoxIcon.Question)
					' Any answer other than Yes restores the stored state and returns False so the
					' caller stops processing.
					If result <> Windows.Forms.DialogResult.Yes Then
						stateSolver.Undo()
						Return False
					End If
				End If
				Return True

			Catch ex As Exception
				' The state is restored before rethrowing. Throw without an argument keeps the
				' original stack trace for the caller.
				stateSolver.Undo()
				Throw

			End Try

		End Function

		Private Sub CheckOutdoorConnecting(ByVal target As CheckTarget, _
										   ByRef isConfirm As Boolean)
			Dim detail As New OutdoorDetails(target.Outdoor, Me._settings, Me._equipment)
			' The capacity result is examined first, so an over-capacity, count or one-to-one
			' error is reported before any model or branching error for the same target.
			Dim result As ConnectingResult = detail.UpdateSelectedCapacity(target.IndoorNo, target.IsAdd)
			If result = ConnectingResult.ExceedCapacity Then
				Dim message As String = Me._messageManager.GetMessage(605)
				' When the margin check option is on, a second line with the configured margin is
				' appended to message 605.
				If Me._settings.OptionSetting.Specify.ConnectingMarginCheck Then
					message += vbCrLf + Me._messageManager.GetMessage(614, Me._settings.OptionSetting.Specify.ConnectingMargin)
				End If
				Throw New ApplicationException(message)

			ElseIf result = ConnectingResult.TooMany Then
				'台数エラー
				Throw New ApplicationException(Me._messageManager.GetMessage(610))
			ElseIf result = ConnectingResult.OneByOne Then
				'1：1接続
				Throw New ApplicationException(Me._messageManager.GetMessage(615))
			End If
			' Support of the indoor models already connected is always checked. The indoor units
			' being added are checked only when the target is an addition.
			If Not detail.IsConnectedSupportIndoorModel() OrElse _
					(target.IsAdd AndAlso Not detail.IsSupportableIndoorModel(target.IndoorNo)) Then
				Throw New ApplicationException(Me._messageManager.GetMessage(613))
			End If

			'末端室内機の能力チェックに引っかかった場合エラー
			If detail.IsConnectedHeaderToFirstBranch() AndAlso detail.IsExceedHorsepowerHeaderToFirstBranch Then
				' Message 813 is filled with the horsepower allowed up to the first header,
				' computed by GetConnectableFirstHeaderHorsepower.
				Throw New ApplicationException(Me._messageManager.GetMessage(813, Me.GetConnectableFirstHeaderHorsepower(detail)))
			End If

			' The rule's result is matched by case. The Unit case passes silently, and the Double
			' case throws IntegrityViolationException with that value as the message argument.
			Dim Result1 As New Connects.Rules.OutdoorUnitModelRule(_settings)
			Result1.Result(detail) _
					.Match(Sub(__ As Unit)
							   '処理なし
						   End Sub, _
						   Sub(value As Double)
								Throw New Calculater.IntegrityViolationException(616, value)
							End Sub)

			'分岐能力内に収まるか
			If Not detail.CheckDivideCapacity() Then
				'能力を超えます。接続しますか？
				isConfirm = True
			End If

		End Sub

		Private Sub CheckFSUnitConnecting()

			' Without FS units there is nothing to validate, so the rule is never built.
			If Me._settings.FSUnitSettings.Count = 0 Then
				Return
			End If
			Dim rule As New Connects.Rules.FSUnit.FSUnitConnectingRule(_settings, Me._equipment)
			Dim Result As Connects.Rules.FSUnit.FSUnitConnectingResult = rule.SustainableConnection()
			' Each failing result maps to its own message number. Any other result passes without
			' error.
			Select Case Result
			Case Connects.Rules.FSUnit.FSUnitConnectingResult.TooMany
				Throw New Calculater.ExceedPowerException(818)
			Case Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedCapacity
				Throw New Calculater.ExceedPowerException(820)
			Case Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedBranchCapacity
				Throw New Calculater.ExceedPowerException(821)
			Case Connects.Rules.FSUnit.FSUnitConnectingResult.CrossOverGroup
				Throw New Calculater.ExceedPowerException(822)
			End Select

		End Sub

		Private Sub CheckJointConnecting()
			' Without joint settings the joint rule is skipped.
			If Me._settings.JointSettings.Count = 0 Then
				Return
			End If

			' A failing joint rule is reported as message 825, through the same exception type the
			' FS-unit check uses.
			If Not New Connects.JointConnectingRule(Me._settings, Me._equipment).IsMatch() Then
				Throw New Calculater.ExceedPowerException(825)
			End If
		End Sub

		Private Function GetConnectableFirstHeaderHorsepower(outdoorDetail As OutdoorDetails) As Double
			' Passes the unit type as its Int32 value, along with the PMV connection, phase system
			' and horsepower of the outdoor unit.
			Return New Manager.AllowableManager().GetConnectableFirstHeaderHorsepower(CInt(outdoorDetail.UnitType), _
																					  outdoorDetail.IsConnectedPmv(), _
																					  outdoorDetail.PhaseSystem, _
																					  outdoorDetail.HorsePower)
		End Function

		''' <summary>
		''' 値、状態を記憶します。
		''' </summary>
		Private Function StoreToken() As StateSolver(Of ViewState)
			' The ViewState is built with IsOptionRestore set. Store captures it before any check
			' runs, so a later Undo returns to the state seen when CheckOutdoors began.
			Dim state As New ViewState(Me._settings) With {
						.IsOptionRestore = True
					}
			Dim token As New StateSolver(Of ViewState)(state)
			token.Store()
			Return token

		End Function

	End Class

End Namespace
