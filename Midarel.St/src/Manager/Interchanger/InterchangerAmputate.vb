' Adjusts a shared Settings object in place through a set of interchangers and reports the result
' of the FS unit connecting rule to the user. Each interchanger passes the IInterchanger it is
' built with to AbstractInterchanger and overrides FixParameter to change one part of the
' settings. Several steps act only when the system selection is Estimate, and some also need the
' equipment that the base class finds configured. The two FS unit classes share
' FSUnitConnectingRule: the interchanger removes settings that break it, and InterchangeNotifier
' only shows a warning message for a failing result.
Imports System.Windows.Forms
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Controller

Namespace Manager.Interchanger

	''' <summary>
	''' 見積書天井パネルの値を変換します.
	''' </summary>
	''' <remarks></remarks>
    Public Class EstimateCeilingPanelInterchanger
		Inherits AbstractInterchanger

		''' <summary>
		''' インンスタンスを生成します.
		''' </summary>
		''' <param name="baseInterchanger"></param>
		''' <remarks></remarks>
        Public Sub New(ByVal baseInterchanger As IInterchanger)
			' The constructor only hands the given interchanger to the base class; all of this
			' class's own work is in FixParameter.
			MyBase.New(baseInterchanger)
		End Sub

		''' <summary>
		''' 変換処理を行います.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <remarks></remarks>
		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            ' Outside Estimate mode the ceiling panels are left as they are.
            If (settings.SystemSetting.SystemSelection = SystemSelection.Estimate) Then
                If IsConfiguredEquipment(settings) Then
                    Dim equipment As EquipmentEntity = GetEquipment(settings)
                    Dim helper As New Sheets.EquipmentHelper(equipment)

                    For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList
                        ' The default panel is looked up by the indoor unit's model type and
                        ' capacity number; when none exists the loop moves on and that unit's
                        ' current panel stays unchanged.
                        Dim pnl As Midarel.St.Entity.OptionalAccessoryEntity = helper.GetDefaultPanel(indoor.ModelType, indoor.CapacityNo)
                        If (pnl Is Nothing) Then
                            Continue For
                        End If

                        ' The panel name is set through a details object built from the indoor
                        ' setting, the settings and the equipment, not on the indoor setting
                        ' itself; the object is dropped after this assignment.
                        Dim details As New Midarel.St.Entity.IndoorDetails(indoor, settings, equipment)
                        details.CeilingPanel = pnl.AccessoryName
                    Next
                End If
            End If
        End Sub

    End Class

	''' <summary>
	''' 見積書の冷媒系統番号を自動採番します.
	''' </summary>
	''' <remarks></remarks>
    Public Class EstimateRefrigerantNoInterchanger
		Inherits AbstractInterchanger

		''' <summary>
		''' インンスタンスを生成します.
		''' </summary>
		''' <param name="baseInterchanger"></param>
		''' <remarks></remarks>
        Public Sub New(ByVal baseInterchanger As IInterchanger)
			MyBase.New(baseInterchanger)
		End Sub

		''' <summary>
		''' 変換処理を行います.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <remarks></remarks>
		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
			If (settings.SystemSetting.SystemSelection = SystemSelection.Estimate) Then
				' Numbers are given by list position and overwrite any existing value, so three
				' outdoor settings become "1", "2" and "3"; reordering the list renumbers them.
				For i As Integer = 0 To settings.OutdoorSettings.Count - 1
					Dim out As OutdoorSetting = settings.OutdoorSettings(i)
					out.RefrigerantNo = (i + 1).ToString()
				Next
			End If
		End Sub

    End Class

	''' <summary>
	''' 見積モード時に旧ファインテクのデフォルト値に魔改造します.
	''' </summary>
	''' <remarks></remarks>
	Public Class FanSpeedFactorInterchanger
		Inherits AbstractInterchanger

		''' <summary>
		''' インンスタンスを生成します.
		''' </summary>
		''' <param name="baseinterchanger"></param>
		''' <remarks></remarks>
		Public Sub New(ByVal baseinterchanger As IInterchanger)
			MyBase.New(baseinterchanger)
		End Sub

		''' <summary>
		''' 変換処理を行います.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <remarks></remarks>
		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
			' No system-selection check is made here, so this runs in every mode; only factors
			' with no value are filled, and values the user has already set are kept.
			Dim fanFactor As FanSpeedFactor = settings.OptionSetting.Condition.Indoor.FanSpeedFactor

			Dim mng As New DefaultManager
			Dim defaults As DefaultsEntity = mng.GetDefault

			' Each of the six factors is checked on its own, so a partly filled set keeps its set
			' values and takes defaults only for the empty ones.
			If (Not fanFactor.HighRated.HasValue) Then
				fanFactor.HighRated = defaults.FanSpeedFactor.HighRated
			End If
			If (Not fanFactor.HighSensible.HasValue) Then
				fanFactor.HighSensible = defaults.FanSpeedFactor.HighSensible
			End If
			If (Not fanFactor.MediumRated.HasValue) Then
				fanFactor.MediumRated = defaults.FanSpeedFactor.MediumRated
			End If
			If (Not fanFactor.MediumSensible.HasValue) Then
				fanFactor.MediumSensible = defaults.FanSpeedFactor.MediumSensible
			End If
			If (Not fanFactor.LowRated.HasValue) Then
				fanFactor.LowRated = defaults.FanSpeedFactor.LowRated
			End If
			If (Not fanFactor.LowSensible.HasValue) Then
				fanFactor.LowSensible = defaults.FanSpeedFactor.LowSensible
			End If
		End Sub

	End Class

	''' <summary>
	''' フロア接続可能ルールに違反するFSユニットを自動修正します.
	''' </summary>
	''' <remarks></remarks>
	Public Class FSUnitConnectingRuleInterchanger
		Inherits AbstractInterchanger

		''' <summary>
		''' Supplied at construction and used both by the connecting rule and by the map that finds
		''' child units.
		''' </summary>
		Private _equipment As EquipmentEntity

		''' <summary>
		''' インンスタンスを生成します.
		''' </summary>
		''' <param name="baseinterchanger"></param>
		''' <param name="equipment">一式配置情報</param>
		''' <remarks></remarks>
		Public Sub New(ByVal baseinterchanger As IInterchanger, ByVal equipment As EquipmentEntity)
			MyBase.New(baseinterchanger)

			_equipment = equipment
		End Sub

		''' <summary>
		''' 変換処理を行います.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <remarks></remarks>
		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
			Dim rule As New Midarel.St.Connects.Rules.FSUnit.FSUnitConnectingRule(settings, _equipment)
			Dim map As MapRepository = New MapRepository(settings, _equipment)
			Dim deletedCount As Integer = 0

			' The loop bound is read once, before any removal, so deletedCount turns the loop
			' counter into a position in the shrinking list; with four settings where the second
			' is removed, i = 2 then reads index 1, which holds the original third setting.
			For i As Integer = 0 To settings.FSUnitSettings.Count - 1
				Dim index As Integer = i - deletedCount
				Dim setting As FSUnitSetting = settings.FSUnitSettings(index)

				' Settings that pass the rule are kept untouched.
				If (rule.SustainableConnection(setting) = St.Connects.Rules.FSUnit.FSUnitConnectingResult.OK) Then
					Continue For
				End If

				' The child is moved into the unit's place before the setting is removed, so it
				' takes over the removed unit's position.
				Dim fs As New Midarel.St.Entity.FSUnitDetails(setting, settings, _equipment)
				ShiftChild(fs, map)

				settings.FSUnitSettings.RemoveAt(index)
				deletedCount += 1
			Next
		End Sub

		''' <summary>
		''' Only the first unit returned by GetChildren is moved, so the unit must have at least one
		''' child; an empty result makes the index 0 lookup fail.
		''' </summary>
		Private Sub ShiftChild(ByVal fsUnitDetail As Midarel.St.Entity.FSUnitDetails, ByVal map As St.Controller.MapRepository)
			Dim child As Midarel.St.Entity.IUnit = map.GetChildren(fsUnitDetail, False)(0)
			' Child index, column, row and draw parent key are copied together so the child sits
			' exactly where the removed FS unit was.
			child.ChildIndex = fsUnitDetail.ChildIndex
			child.Column = fsUnitDetail.Column
			child.Row = fsUnitDetail.Row
			child.DrawParentKey = fsUnitDetail.DrawParentKey
		End Sub

	End Class

	''' <summary>
	''' 機械能力を自動採番するインターチェンジャです.
	''' </summary>
	''' <remarks></remarks>
	Public Class IndoorCapacityInterchanger
		Inherits AbstractInterchanger

		''' <summary>
		''' インンスタンスを生成します.
		''' </summary>
		''' <param name="baseInterchanger"></param>
		''' <remarks></remarks>
        Public Sub New(ByVal baseInterchanger As IInterchanger)
			MyBase.New(baseInterchanger)

        End Sub

		''' <summary>
		''' 変換処理を行います.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <remarks></remarks>
		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
			' Without configured equipment no capacity can be chosen and the settings are left
			' unchanged.
			If (IsConfiguredEquipment(settings)) Then
				Dim equipment As EquipmentEntity = GetEquipment(settings)

				For Each indoor As IndoorSetting In settings.ZoneSetting.GetIndoorList(True)
					' A capacity number of 1 or more counts as already chosen; only 0 or a
					' negative number is filled in.
					If (indoor.CapacityNo >= 1) Then
						Continue For
					End If

					Dim details As New Midarel.St.Entity.IndoorDetails(indoor, settings, equipment)
					' When no capacity is returned the capacity number keeps its old value, so it
					' stays below 1 and the unit is tried again on the next run.
					Dim capacity As Midarel.Entity.IndoorCapacity = details.GetCapacityAsFarAsRequestable
					If capacity IsNot Nothing Then details.CapacityNo = capacity.No
				Next
			End If
        End Sub

    End Class

    ''' <summary>
    ''' 概算・見積時にデフォルト値に変換します.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class EstimateIndoorDefaultsInterchanger
        Inherits AbstractInterchanger

        ''' <summary>
        ''' インンスタンスを生成します.
        ''' </summary>
        ''' <param name="baseinterchanger"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        ''' <summary>
        ''' 変換処理を行います.
        ''' </summary>
        ''' <param name="settings">設定</param>
        ''' <remarks></remarks>
        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            If (settings.SystemSetting.SystemSelection = Midarel.SystemSelection.Estimate) Then

                Dim condition As IndoorConditionEntity = settings.OptionSetting.Condition.Indoor

                ' Only outdoor settings with empty connecting defaults are handled; each is paired
                ' with the first IndoorSetting among the zone's direct children whose
                ' OutdoorUnitNo equals the outdoor's No, or with Nothing when no such unit exists.
                For Each pair In settings.OutdoorSettings.Where(Function(o) o.IndoorConnectingDefaults.IsEmpty).Select(Function(o) New With {.Outdoor = o, .Indoor = settings.ZoneSetting.Children.OfType(Of IndoorSetting)().FirstOrDefault(Function(x) x.OutdoorUnitNo = o.No)})

                    If (Not pair.Indoor Is Nothing) Then
                        ' An outdoor with a matching indoor unit takes its defaults from that
                        ' unit; otherwise they come from the indoor selection condition.
                        pair.Outdoor.IndoorConnectingDefaults = New Midarel.Entity.IndoorConnectingDefaults(pair.Indoor)
                    Else
                        pair.Outdoor.IndoorConnectingDefaults = New Midarel.Entity.IndoorConnectingDefaults(condition)
                    End If

                    ' The common pipe and height values are carried into the outdoor's defaults
                    ' here, so this must run before the reset below; otherwise every outdoor would
                    ' receive zeros.
                    pair.Outdoor.IndoorConnectingDefaults.PipeToBranch = settings.SystemSetting.CommonPipeToBranch.Clone()
                    pair.Outdoor.IndoorConnectingDefaults.HeightBetweenIndoor = settings.SystemSetting.CommonHeightBetweenIndoor
                Next

                '見積モード概算モードは量販タイプのみ.切り替え時に接続配管をデータを0に.
                settings.SystemSetting.CommonPipeToBranch.Actual = 0.0
                settings.SystemSetting.CommonPipeToBranch.Equivalent = 0.0
                settings.SystemSetting.CommonHeightBetweenIndoor = 0.0
            End If
        End Sub
    End Class

	''' <summary>
	''' 機械の標準の室温を自動採番します.
	''' </summary>
	''' <remarks></remarks>
	Public Class IndoorTemperatureInterchanger
		Inherits AbstractInterchanger

		Public Sub New(ByVal baseinterchanger As IInterchanger)
			MyBase.New(baseinterchanger)

		End Sub

		Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
			' Indoor temperature ranges depend on a source condition built from the current
			' settings, while humidity ranges come from the common defaults.
			Dim temper As TemperatureDefaultsEntity = New TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(settings))
			Dim defaults As DefaultsEntity = New DefaultManager().GetDefault

			' Every indoor unit is corrected first, then the selection condition; the two steps
			' share the same loaded defaults.
			settings.ZoneSetting.GetIndoorList(True).ForEach(Sub(target) Me.FixIndoorSettingTemperature(target, temper, defaults))

			Me.FixConditionTemperature(settings.OptionSetting.Condition.Indoor, temper, defaults)
		End Sub

		''' <summary>
		''' 設定された室内機に合わせて値の変換をします.
		''' </summary>
		''' <param name="target">室内機の設定</param>
		''' <param name="defaultIndoor">室内機のデフォルト値</param>
		''' <param name="defaultCommon">デフォルト値</param>
		''' <remarks></remarks>
		Private Sub FixIndoorSettingTemperature(ByVal target As IndoorSetting, ByVal defaultIndoor As TemperatureDefaultsEntity, ByVal defaultCommon As DefaultsEntity)
			' Each value inside its model's range is kept and any value outside it is replaced by
			' that range's standard; if a model's cooling dry range ran from 20 to 30, a value of
			' 35 would become the range's standard value.
			If (Not defaultIndoor.GetIndoorCoolingDryRange(target.ModelType).Within(target.CoolingDry)) Then
				target.CoolingDry = defaultIndoor.GetIndoorCoolingDryRange(target.ModelType).Standard
			End If
			If (Not defaultIndoor.GetIndoorCoolingWetRange(target.ModelType).Within(target.CoolingWet)) Then
				target.CoolingWet = defaultIndoor.GetIndoorCoolingWetRange(target.ModelType).Standard
			End If
			If (Not defaultIndoor.GetIndoorHeatingWetRange(target.ModelType).Within(target.HeatingWet)) Then
				target.HeatingWet = defaultIndoor.GetIndoorHeatingWetRange(target.ModelType).Standard
			End If
			' Room humidity is checked against one common range, not a range per model type.
			If (Not defaultCommon.RoomHumidity.Within(target.RoomHumidity)) Then
				target.RoomHumidity = defaultCommon.RoomHumidity.Standard
			End If
		End Sub

		''' <summary>
		''' 機械選定条件の値の変換をします.
		''' </summary>
		''' <param name="condition">機械選定条件</param>
		''' <param name="defaultIndoor">室内機のデフォルト値</param>
		''' <param name="defaultCommon">デフォルト値</param>
		''' <remarks></remarks>
		Private Sub FixConditionTemperature(ByVal condition As IndoorConditionEntity, ByVal defaultIndoor As TemperatureDefaultsEntity, ByVal defaultCommon As DefaultsEntity)
			' Empty condition values stay empty; only set values are checked, against ranges that
			' cover all indoor model types.
			If (condition.CoolingDry.HasValue) Then
				If (Not defaultIndoor.GetAllIndoorModelCoolingDryRange.Within(condition.CoolingDry.Value)) Then
					condition.CoolingDry = defaultIndoor.GetAllIndoorModelCoolingDryRange.Standard
				End If
			End If
			If (condition.CoolingWet.HasValue) Then
				If (Not defaultIndoor.GetAllIndoorModelCoolingWetRange.Within(condition.CoolingWet.Value)) Then
					condition.CoolingWet = defaultIndoor.GetAllIndoorModelCoolingWetRange.Standard
				End If
			End If
			If (condition.HeatingWet.HasValue) Then
				If (Not defaultIndoor.GetAllIndoorModelHeatingWetRange.Within(condition.HeatingWet.Value)) Then
					condition.HeatingWet = defaultIndoor.GetAllIndoorModelHeatingWetRange.Standard
				End If
			End If
			If (condition.RoomHumidity.HasValue) Then
				If (Not defaultCommon.RoomHumidity.Within(condition.RoomHumidity.Value)) Then
					condition.RoomHumidity = defaultCommon.RoomHumidity.Standard
				End If
			End If
		End Sub

	End Class

	''' <summary>
	''' 条件が変更フラグを発行する処理結果を通知する為の処理を行います.
	''' </summary>
	''' <remarks></remarks>
	Public Class InterchangeNotifier

		''' <summary>
		''' Settings, equipment and message manager are held from construction so that Notify needs
		''' no arguments.
		''' </summary>
		Private _settings As Midarel.Entity.Settings
		Private _equipment As EquipmentEntity
		Private _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

		''' <summary>
		''' インスタンスを生成します.
		''' </summary>
		''' <param name="settings">設定</param>
		''' <param name="equipment">一式配置情報</param>
		''' <param name="messageManager">メッセージマネージャー</param>
		''' <remarks></remarks>
		Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As EquipmentEntity, ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
			_settings = settings
			_equipment = equipment
			_messageManager = messageManager
		End Sub

		''' <summary>
		''' 通知処理を実行します.
		''' </summary>
		''' <remarks></remarks>
		Public Sub Notify()
			' Here the rule is checked with no single FS unit setting, so one result is produced
			' for the settings as a whole.
			Dim rule As New Midarel.St.Connects.Rules.FSUnit.FSUnitConnectingRule(_settings, _equipment)
			Dim result As Midarel.St.Connects.Rules.FSUnit.FSUnitConnectingResult = rule.SustainableConnection()
			' A passing result shows no message.
			If (result = St.Connects.Rules.FSUnit.FSUnitConnectingResult.OK) Then
				Return
			End If
			Me.NofifyResultContents(result)
		End Sub

		''' <summary>
		''' 通知実行結果の詳細を通知します.
		''' </summary>
		''' <param name="result">実行結果</param>
		''' <exception cref="ArgumentException">resultに予期された値がセットされていない</exception>
		''' <remarks></remarks>
		Private Sub NofifyResultContents(ByVal result As Midarel.St.Connects.Rules.FSUnit.FSUnitConnectingResult)
			Dim id As MessageID

			' Each of the four failing results maps to its own message ID; any other value,
			' including a result that this Select does not list, raises ArgumentException before
			' anything is shown.
			Select Case result
				Case St.Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedCapacity
					id = MessageID.M108
				Case St.Connects.Rules.FSUnit.FSUnitConnectingResult.TooMany
					id = MessageID.M109
				Case St.Connects.Rules.FSUnit.FSUnitConnectingResult.ExceedBranchCapacity
					id = MessageID.M110
                Case St.Connects.Rules.FSUnit.FSUnitConnectingResult.CrossOverGroup
                    id = MessageID.M111
                Case Else
					Throw New ArgumentException("想定されていない結果です。", "result")
			End Select
			' The message is shown as a warning with only an OK button.
			_messageManager.Show(id, MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Sub

	End Class

End Namespace
