' Computes capacity correction ratios for an outdoor unit. It provides cooling and heating
' temperature ratios, connection ratios from the share of connected indoor capacity, a defrost
' ratio, and the product of all of them as a revised capacity. Each ratio method creates a new
' manager for the temperature condition, looks up the outdoor formula for the unit type and
' capacity name, and evaluates one curve of it. The default ratio 1 comes back when the input is
' at the standard temperature, falls outside the handled range, or a capacity is not positive.
' Heating temperatures first go through a shared push-up rule. The Revise methods take the other
' ratios as their inputs.
Option Strict On

Imports Midarel.St.Connects.Rules

Namespace Calculater
	''' <summary>室外機能力ロジック.</summary>
	Public Class OutdoorCalculater
		''' <summary>
		''' Private constructor, because every member is Shared and no instance is ever needed.
		''' </summary>
		Private Sub New()

		End Sub

		''' <summary>
		''' Ratio meaning "no correction"; it is an Integer that widens to Double when returned.
		''' </summary>
		Private Const DefaultRatio As Integer = 1

		''' <summary>号機最大段数.</summary>
		Private Const MaximumBuildingDiversity As Integer = 35

		''' <summary>「PC図に合わせる」場合の容量率上値.</summary>
		Private Const ProVersionCertainDiversityHigh As Double = 1.35

		''' <summary>「PC図に合わせる」場合の容量率下値.</summary>
		Private Const ProVersionCertainDiversityLow As Double = 1.0

		''' <summary>「PC図に合わせる」場合の冷房接続能力計算比率.</summary>
		Private Const ProVersionCoolingConnectingCapacityRatio As Double = 1.1

		''' <summary>
		''' Heating clamp value returned for SHRMini units once phase1 reaches 1.35 on the
		''' fixed-ratio path.
		''' </summary>
		Private Const ProVersionHeatingConnectingCapacityRatio As Double = 1.02

		''' <summary>
		''' Heating clamp value returned for every other unit type in that same branch; both heating
		''' clamp constants are 1.02.
		''' </summary>
		Private Const SHRMEHeatingConnectingCapacityRatio As Double = 1.02

		''' <summary>
		''' Creates a new TemperatureDefaultsManager on each read and returns only the outdoor part
		''' of the defaults for cond, so each access repeats the lookup.
		''' </summary>
		Private Shared ReadOnly Property Defaults(ByVal cond As TemperatureSourceCondition) As Entity.DefaultsOutdoorEntity
			Get
				Dim m As New Manager.TemperatureDefaultsManager()
				Return m.GetDefault(cond).Outdoor
			End Get
		End Property

		''' <summary>
		''' Standard cooling temperature for cond; CoolingTemperatureRatio treats an input exactly
		''' equal to it as needing no correction.
		''' </summary>
		Public Shared ReadOnly Property DefaultCooling(ByVal cond As TemperatureSourceCondition) As Double
			Get
				Return Defaults(cond).Cooling.Standard
			End Get
		End Property

		Public Shared ReadOnly Property DefaultHeating(ByVal cond As TemperatureSourceCondition) As Double
			Get
				Return Defaults(cond).Heating.Standard
			End Get
		End Property

		''' <summary>冷房温度条件補正係数を取得します.</summary>
		''' <param name="temperature">室外機ドレン温度.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="useHighCapacityMode">冷房高能力モードであるかどうかを表す値.</param>
		''' <returns>室外機: 冷房運転時の温度条件による冷房能力比.</returns>
		Public Shared Function CoolingTemperatureRatio(ByVal temperature As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal useHighCapacityMode As Boolean) As Double
			' An input at the standard temperature returns 1 before any formula is loaded.
			If temperature = DefaultCooling(cond) Then
				Return DefaultRatio
			End If

			Dim m As New Manager.TemperatureCoefficientManager()
			Dim capacity As Entity.TemperatureCapacityEntity = m.GetCapacity(cond)
			Dim d As Entity.DefaultsOutdoorEntity = Defaults(cond)
			Dim f As Entity.OutdoorFormula = capacity.OutdoorFormulas.GetFormula(unitType, capacityName)

			' The range is split at CoolingSeem1. From the default minimum up to, but not
			' including, the seam, the lower curve applies; from the seam up to and including the
			' default maximum, the greater curve applies. Both curves are chosen by capacity name
			' and high-capacity mode. With a seam of 20, an input of 19.9 uses the lower curve and
			' 20 uses the greater one. Anything outside minimum to maximum returns 1.
			If d.Cooling.Minimum <= temperature AndAlso temperature < f.CoolingSeem1 Then
				Return f.OutdoorCoolingProximate.GetProximate(capacityName, useHighCapacityMode).GetValue(temperature)
			ElseIf f.CoolingSeem1 <= temperature AndAlso temperature <= d.Cooling.Maximum Then
				Return f.OutdoorCoolingGreaterProximate.GetProximate(capacityName, useHighCapacityMode).GetValue(temperature)
			Else
				Return DefaultRatio
			End If
		End Function

		''' <summary>暖房温度条件補正係数を取得します.</summary>
		''' <param name="temperature">室外機ドレン温度.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="useHighHeatingMode">暖房高能力モードであるかどうかを表す値.</param>
		''' <returns>室外機: 周波数ごと/温度設定ごと/室内機/機種能力ごと/暖房運転時の温度条件による暖房能力比.</returns>
		Public Shared Function HeatingTemperatureRatio(ByVal temperature As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal useHighHeatingMode As Boolean) As Double
			' High heating mode is passed into the lookup condition only for professional
			' conditions; otherwise defaults and capacities are read for normal mode. The raw
			' useHighHeatingMode flag is still what selects the branches below.
			Dim condition As TemperatureSourceCondition = TemperatureSourceCondition.Create(cond.Frequency, cond.Customer, cond.Vendor, cond.Unit, If(cond.IsProfessional, useHighHeatingMode, False))
			' The temperature may be raised by the push-up rule before any comparison.
			Dim restrictTemperature As Double = RestrictHeatingTemperature(temperature, condition, unitType)

			If restrictTemperature = DefaultHeating(condition) Then
				Return DefaultRatio
			End If

			' The restricted temperature passes through the defaults' Saturate as a Decimal. This
			' value, not the raw input, is what every curve below is evaluated at.
			Dim restrictedDrainTemperature As Decimal = Defaults(condition).Heating.Saturate(CDec(restrictTemperature))
			Dim m As New Manager.TemperatureCoefficientManager()
			Dim capacity As Entity.TemperatureCapacityEntity = m.GetCapacity(condition)
			Dim formula As Entity.OutdoorFormula = capacity.OutdoorFormulas.GetFormula(unitType, capacityName)

			' In high heating mode the value is matched against three bands in order. The low band
			' includes its minimum, while the middle and high bands exclude theirs, and all three
			' include their maximum. When no band matches, control falls through to the normal
			' heating path.
			If useHighHeatingMode Then
				If formula.HighHeatingLow.Minimum <= restrictedDrainTemperature _
					AndAlso restrictedDrainTemperature <= formula.HighHeatingLow.Maximum Then
					Return formula.OutdoorHighHeatingLowProximate.GetValue(restrictedDrainTemperature)
				ElseIf formula.HighHeatingMiddle.Minimum < restrictedDrainTemperature _
					AndAlso restrictedDrainTemperature <= formula.HighHeatingMiddle.Maximum Then
					Return formula.OutdoorHighHeatingMiddleProximate.GetValue(restrictedDrainTemperature)
				ElseIf formula.HighHeatingHigh.Minimum < restrictedDrainTemperature _
					AndAlso restrictedDrainTemperature <= formula.HighHeatingHigh.Maximum Then
					Return formula.OutdoorHighHeatingHighProximate.GetValue(restrictedDrainTemperature)
				End If
			End If

			Dim outdoorDefaults As Entity.DefaultsOutdoorEntity = Defaults(condition)

			' The default-ratio range is tested with the raw temperature, not the restricted one.
			If formula.HeatingDefaultRatioRange.HasValue Then
				With formula.HeatingDefaultRatioRange.Value
					If .Within(temperature) Then
						Return DefaultRatio
					End If
				End With
			End If

			' Above the heating seam, up to and including the default maximum (both compared with
			' the raw temperature), the greater curve is used. It is chosen by capacity name and
			' mode but evaluated at the saturated temperature.
			If formula.HeatingSeem1.HasValue Then
				If formula.HeatingSeem1 < temperature AndAlso temperature <= CDbl(outdoorDefaults.Heating.Maximum) Then
					Return formula.OutdoorHeatingGreaterProximate.GetProximate(capacityName, useHighHeatingMode).GetValue(restrictedDrainTemperature)
				End If
			End If

			' Every remaining case uses the base heating curve.
			Return formula.OutdoorHeatingProximate.GetValue(restrictedDrainTemperature)
		End Function

		''' <summary>気温に適した暖房ドレン温度に引き上げた値を返します.</summary>
		''' <param name="baseTemperature">室外機ドレン温度(Cまたは°F).</param>
		''' <param name="cond">温度条件.</param>
		''' <param name="unitType">機種.</param>
		''' <returns>気温に適した暖房ドレン温度に引き上げた値.</returns>
		Private Shared Function RestrictHeatingTemperature(ByVal baseTemperature As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes) As Double
			' Unit types that do not use the restriction get their temperature back unchanged.
			If unitType.UseRestrictHeatingTemperature() = False Then
				Return baseTemperature
			End If

			' When the rule finds nothing, the input is returned as is. On a match, the result is
			' the rule's temperature plus the default heating step; for example, a rule
			' temperature of -10 with a step of 1 gives -9.
			Return _pushUpRule.Result(baseTemperature.ToDecimal(), cond, unitType).Match(Of Double)(Function(none As Unit) baseTemperature, _
				Function(info As PushUpInformation) As Double
					Dim d As Entity.DefaultsOutdoorEntity = Defaults(cond)
					Return CDbl(info.Temperature + d.Heating.Step)
				End Function)
		End Function

		''' <summary>室外機: 冷房接続カンタン入力の容量率の計算結果を取得します.</summary>
		''' <param name="coolingCapacity">室外機: 冷房仮容量.</param>
		''' <param name="totalCoolingCapacity">室外機に対する室内機の冷房能力の和.</param>
		''' <param name="buildingDiversity">室外機: 号機の段数.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="proVersion">PC図に合わせるかどうかを表す値.</param>
		''' <returns>室外機: 冷房接続カンタン入力の容量率の計算結果.</returns>
		''' <returns>
		''' PC図に合わせる場合: phase1 = 室外機に対する室内機の冷房能力の和/室外機: 冷房仮容量, 
		''' いずれの機種の場合: phase2 = phase1 - 室外機: 号機の段数/100.
		''' </returns>
		Public Shared Function CoolingConnectingCapacityRatio(ByVal coolingCapacity As Double, ByVal totalCoolingCapacity As Double, ByVal buildingDiversity As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal proVersion As Boolean) As Double
			' Overload that does not apply the lower case, so any phase2 of 1 or less yields 1.
			Return CoolingConnectingCapacityRatio(coolingCapacity, totalCoolingCapacity, buildingDiversity, cond, unitType, capacityName, proVersion, False)
		End Function

		''' <summary>室外機: 冷房接続カンタン入力の容量率の計算結果を取得します.</summary>
		''' <param name="coolingCapacity">室外機: 冷房仮容量.</param>
		''' <param name="totalCoolingCapacity">室外機に対する室内機の冷房能力の和.</param>
		''' <param name="buildingDiversity">室外機: 号機の段数.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="proVersion">PC図に合わせるかどうかを表す値.</param>
		''' <returns>室外機: 冷房接続カンタン入力の容量率の計算結果.</returns>
		''' <returns>
		''' PC図に合わせる場合: phase1 = 室外機に対する室内機の冷房能力の和/室外機: 冷房仮容量, 
		''' いずれの機種の場合: phase2 = phase1 - 室外機: 号機の段数/100.
		''' </returns>
		Public Shared Function CoolingConnectingCapacityRatio(ByVal coolingCapacity As Double, ByVal totalCoolingCapacity As Double, ByVal buildingDiversity As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal proVersion As Boolean, ByVal applyLowerCase As Boolean) As Double
			' 冷房仮容量.
			If coolingCapacity <= 0 OrElse totalCoolingCapacity <= 0 Then
				' A non-positive capacity on either side yields 1, which also keeps the division
				' below from using zero.
				Return 1
			End If

			' Example: a total of 112 on a capacity of 100 with a diversity of 5 gives phase1 =
			' 1.12 and phase2 = 1.12 - 0.05 = 1.07.
			Dim phase1 As Double = totalCoolingCapacity / coolingCapacity
			Dim phase2 As Double = phase1 - (buildingDiversity / 100)
			' On the pro-version path, or for SHRMini with the customer "NorthAmerica", phase2 of
			' 1 or less gives 1 and phase2 of 1.35 or more gives the fixed 1.1. Values in between
			' go on to the equation.
			If proVersion OrElse (unitType = UnitTypes.SHRMini AndAlso cond.Customer = "NorthAmerica") Then
				If phase2 <= 1 Then Return 1

				' PC図に合わせると表示する容量比の上値1.35を超える場合は上値にクランプしてください.
				If phase2 >= ProVersionCertainDiversityHigh Then Return ProVersionCoolingConnectingCapacityRatio
			End If

			' Above 1, the cooling capacity equation is evaluated at phase2 as a percentage, so
			' 1.07 becomes 107. At or below 1, phase2 itself is returned only when applyLowerCase
			' is set (e.g. 0.9); otherwise the result is 1. On the pro path this lower case never
			' runs, because 1 was already returned.
			If phase2 > 1 Then
				Dim m As New Manager.TemperatureCoefficientManager()
				Dim p As Entity.TemperatureCapacityEntity = m.GetCapacity(cond)
				Dim f As Entity.OutdoorFormula = p.OutdoorFormulas.GetFormula(unitType, capacityName)
				Return f.CoolingCapacityEquation.GetValue(phase2 * 100)
			ElseIf applyLowerCase Then
				Return phase2
			Else
				Return 1
			End If
		End Function

		''' <summary>室外機: 暖房接続カンタン入力の容量率の計算結果を取得します.</summary>
		''' <param name="heatingCapacity">室外機: 暖房仮容量.</param>
		''' <param name="totalHeatingCapacity">室外機に対する室内機の暖房能力の和.</param>
		''' <param name="buildingDiversity">室外機: 号機の段数.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="proVersion">PC図に合わせるかどうかを表す値.</param>
		''' <returns>室外機: 暖房接続カンタン入力の容量率の計算結果.</returns>
		''' <returns>
		''' PC図に合わせる場合: phase1 = 室外機に対する室内機の暖房能力の和/室外機: 暖房仮容量, 
		''' いずれの機種の場合: phase2 = phase1 - 室外機: 号機の段数/100.
		''' </returns>
		Public Shared Function HeatingConnectingCapacityRatio(ByVal heatingCapacity As Double, ByVal totalHeatingCapacity As Double, ByVal buildingDiversity As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal proVersion As Boolean) As Double
			' Overload that does not apply the lower case, so any phase1 of 1 or less yields 1.
			Return HeatingConnectingCapacityRatio(heatingCapacity, totalHeatingCapacity, buildingDiversity, cond, unitType, capacityName, proVersion, False)
		End Function

		''' <summary>室外機: 暖房接続カンタン入力の容量率の計算結果を取得します.</summary>
		''' <param name="heatingCapacity">室外機: 暖房仮容量.</param>
		''' <param name="totalHeatingCapacity">室外機に対する室内機の暖房能力の和.</param>
		''' <param name="buildingDiversity">室外機: 号機の段数.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="proVersion">PC図に合わせるかどうかを表す値.</param>
		''' <returns>室外機: 暖房接続カンタン入力の容量率の計算結果.</returns>
		''' <returns>
		''' PC図に合わせる場合: phase1 = 室外機に対する室内機の暖房能力の和/室外機: 暖房仮容量, 
		''' いずれの機種の場合: phase2 = phase1 - 室外機: 号機の段数/100.
		''' </returns>
		Public Shared Function HeatingConnectingCapacityRatio(ByVal heatingCapacity As Double, ByVal totalHeatingCapacity As Double, ByVal buildingDiversity As Double, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal proVersion As Boolean, ByVal applyLowerCase As Boolean) As Double
			' 暖房仮容量.
			If heatingCapacity <= 0 OrElse totalHeatingCapacity <= 0 Then
				Return 1
			End If

			' Heating evaluates phase1 directly, with nothing subtracted.
			Dim phase1 As Double = totalHeatingCapacity / heatingCapacity
			If proVersion OrElse (unitType = UnitTypes.SHRMini AndAlso cond.Customer = "NorthAmerica") Then
				If phase1 <= 1 Then Return 1

				If phase1 >= ProVersionCertainDiversityHigh Then
					' From 1.35 upward the result is a fixed clamp value chosen by unit type, and
					' the equation is skipped.
					Return If(unitType = UnitTypes.SHRMini, ProVersionHeatingConnectingCapacityRatio, SHRMEHeatingConnectingCapacityRatio)
				End If
			End If

			' For example, a phase1 of 1.2 evaluates the heating capacity equation at 120.
			If phase1 > 1 Then
				Dim m As New Manager.TemperatureCoefficientManager()
				Dim p As Entity.TemperatureCapacityEntity = m.GetCapacity(cond)
				Dim f As Entity.OutdoorFormula = p.OutdoorFormulas.GetFormula(unitType, capacityName)
				Return f.HeatingCapacityEquation.GetValue(phase1 * 100)
			ElseIf applyLowerCase Then
				Return phase1
			Else
				Return 1
			End If
		End Function

		''' <summary>暖房著霜補正係数を取得します.</summary>
		''' <param name="temperature">室外機乾球温度.</param>
		''' <param name="cond">温度条件: 周波数種類,客先設定温度種類,代理店種類,ユーザー入力属性.</param>
		Public Shared Function DefrostCorrectionRatio(ByVal temperature As Double, ByVal cond As TemperatureSourceCondition) As Double
			Dim m As New Manager.TemperatureCoefficientManager()
			' The defrost factor comes entirely from the manager's lookup by dry-bulb temperature
			' and condition.
			Return m.GetDefrostCorrection(temperature, cond)
		End Function

		Public Shared Function ReviseCoolingCapacity(ByVal beforeCapacity As Double, ByVal indoorTemperatureRatio As Double, ByVal outdoorTemperatureRatio As Double, ByVal connectingRatio As Double, ByVal pipingRatio As Double, ByVal altitudeRatio As Double) As Double
			' Plain product of all factors, so one zero factor gives 0. Example: 10 × 1 × 0.95 ×
			' 1.05 × 0.9 × 1 = 8.9775.
			Return beforeCapacity * indoorTemperatureRatio * outdoorTemperatureRatio * connectingRatio * pipingRatio * altitudeRatio
		End Function

		Public Shared Function ReviseHeatingCapacity(ByVal beforeCapacity As Double, ByVal indoorTemperatureRatio As Double, ByVal outdoorTemperatureRatio As Double, ByVal connectingRatio As Double, ByVal pipingRatio As Double, ByVal defrostRatio As Double, ByVal altitudeRatio As Double) As Double
			' Same product as for cooling, with the defrost ratio as an extra factor.
			Return beforeCapacity * indoorTemperatureRatio * outdoorTemperatureRatio * connectingRatio * pipingRatio * defrostRatio * altitudeRatio
		End Function

		''' <summary>
		''' Single push-up rule instance, created with the class and used by every
		''' RestrictHeatingTemperature call.
		''' </summary>
		Private Shared _pushUpRule As New TemperaturePushUpRule()
	End Class

	''' <summary>室外機台数が不正な場合にスローされる例外.</summary>
	Public Class OutdoorCountViolationException
		Inherits IntegrityViolationException

		Public Sub New()
			' Passes a fixed code to the base violation exception.
			MyBase.New(655)
		End Sub
	End Class
End Namespace
