' Computes indoor-unit capacity corrections from room temperatures and scales base capacities by
' those ratios. The Default properties build a new TemperatureDefaultsManager on each read and
' return the Standard value of the matching range for the model type. The temperature-ratio
' functions compare the given temperatures with those defaults and return 1.0 when they match.
' Otherwise they fetch a formula or coefficient through a fresh TemperatureCoefficientManager. All
' members are Shared, and no state is kept between calls, so callers may invoke them in any order.
' A separate exception type reports a breach of the indoor-unit connection limit.
Imports Midarel.St.Manager
Imports Midarel.St.Common

Namespace Calculater

    ''' <summary>
    ''' 室内機計算機。
    ''' </summary>
    Public Class IndoorCalculater

#Region "デフォルト定数"

        ''' <summary>
        ''' Get:冷房温度域デフォルト値を取得します。(室内:乾球温度[DB])
        ''' </summary>
        Public Shared ReadOnly Property DefaultCoolingDry(ByVal cond As TemperatureSourceCondition, ByVal modelType As ModelTypes) As Double
            Get
                Dim mng As New TemperatureDefaultsManager
                ' The condition picks the default set, and the model type then selects the cooling
                ' dry-bulb range within it. Only its Standard value is returned, not its bounds.
                Return mng.GetDefault(cond).GetIndoorCoolingDryRange(modelType).Standard
            End Get
        End Property

        ''' <summary>
        ''' Get:冷房温度域デフォルト値を取得します。(室内:湿球温度[WB])
        ''' </summary>
        Public Shared ReadOnly Property DefaultCoolingWet(ByVal cond As TemperatureSourceCondition, ByVal modelType As ModelTypes) As Double
            Get
                Dim mng As New TemperatureDefaultsManager
                ' Same lookup as DefaultCoolingDry, but against the cooling wet-bulb range.
                Return mng.GetDefault(cond).GetIndoorCoolingWetRange(modelType).Standard
            End Get
        End Property

        ''' <summary>
        ''' Get:暖房温度域デフォルト値を取得します。(室内:乾球温度[DB])
        ''' </summary>
        Public Shared ReadOnly Property DefaultHeatingWet(ByVal cond As TemperatureSourceCondition, ByVal modelType As ModelTypes) As Double
            Get
                Dim mng As New TemperatureDefaultsManager
                ' Reads the heating range through GetIndoorHeatingWetRange. The single-temperature
                ' heating ratio compares its temperature against this value.
                Return mng.GetDefault(cond).GetIndoorHeatingWetRange(modelType).Standard
            End Get
        End Property

#End Region

#Region "Constructor"

        ''' <summary>
        ''' コンストラクタ。
        ''' </summary>
        Private Sub New()
            '処理無し
        End Sub

#End Region

#Region "温度補正"

        ''' <summary>
        ''' 冷房時の温度補正比を取得します。
        ''' </summary>
        ''' <param name="modelType">対象モデル</param>
        ''' <param name="capacityRank">対象能力</param>
        ''' <param name="temperature">室内:湿球温度[WB]</param>
        ''' <returns>補正比</returns>
        Public Shared Function CoolingTemperatureRatio(ByVal modelType As ModelTypes, ByVal capacityRank As String, ByVal temperature As Double, ByVal indoorSelectionMode As IndoorSelectionMode, ByVal cond As TemperatureSourceCondition) As Double
            Const NoCorrectionRatio As Double = 1.0#
            Dim ret As Double = NoCorrectionRatio
            ' The match uses exact Double equality, so a value differing from Standard only by
            ' rounding still goes through the formula. Api mode never takes this shortcut and
            ' always evaluates the formula, even at the default temperature.
            If DefaultCoolingWet(cond, modelType) = temperature AndAlso indoorSelectionMode <> IndoorSelectionMode.Api Then Return NoCorrectionRatio

            ' The formula is chosen by condition, model, capacity rank and selection mode
            ' together. Different selection modes can therefore yield different ratios for the
            ' same temperature.
            Dim formula As Entity.IndoorFormula = (New TemperatureCoefficientManager).GetCapacity(cond).IndoorFormulas.GetFormula(modelType, capacityRank, indoorSelectionMode)
            Return formula.Cooling.GetValue(temperature)
        End Function

        ''' <summary>
        ''' 冷房時の温度補正比を取得します。
        ''' </summary>
        ''' <param name="modelType">対象モデル</param>
        ''' <param name="capacityRank">対象能力</param>
        ''' <param name="dry">室内:乾球温度[DB]</param>
        ''' <param name="wet">室内:湿球温度[WB]</param>
        ''' <returns>補正比</returns>
        Public Shared Function CoolingTemperatureRatio(ByVal modelType As ModelTypes, ByVal capacityRank As String, ByVal dry As Double, ByVal wet As Double, ByVal cond As TemperatureSourceCondition) As Double
            Const NoCorrectionRatio As Double = 1.0#
            ' Both dry and wet must equal their defaults exactly to skip the lookup. This overload
            ' has no selection-mode parameter, so no mode can force the calculation.
            If DefaultCoolingDry(cond, modelType) = dry AndAlso DefaultCoolingWet(cond, modelType) = wet Then Return NoCorrectionRatio

            ' The coefficient is computed from dry and wet together, unlike the single-temperature
            ' overload, which uses only the wet-bulb value.
            Return (New TemperatureCoefficientManager).GetCoolingCoefficient(modelType, capacityRank, dry, wet, cond)
        End Function

        ''' <summary>
        ''' 暖房時の温度補正比を取得します。
        ''' </summary>
        ''' <param name="modelType">対象モデル</param>
        ''' <param name="capacityRank">対象能力</param>
        ''' <param name="temperature">室内:乾球温度[DB]</param>
        ''' <returns>補正比</returns>
        Public Shared Function HeatingTemperatureRatio(ByVal modelType As ModelTypes, ByVal capacityRank As String, ByVal temperature As Double, ByVal indoorSelectionMode As IndoorSelectionMode, ByVal cond As TemperatureSourceCondition) As Double
            Const NoCorrectionRatio As Double = 1.0#
            Dim ret As Double = NoCorrectionRatio
            ' Mirrors the cooling shortcut: a temperature equal to the heating default returns 1.0
            ' unless the mode is Api.
            If DefaultHeatingWet(cond, modelType) = temperature AndAlso indoorSelectionMode <> IndoorSelectionMode.Api Then Return NoCorrectionRatio

            Dim formula As Entity.IndoorFormula = (New TemperatureCoefficientManager).GetCapacity(cond).IndoorFormulas.GetFormula(modelType, capacityRank, indoorSelectionMode)
            ' Uses the Heating curve of the same formula entry that the cooling overload reads its
            ' Cooling curve from.
            Return formula.Heating.GetValue(temperature)
        End Function

#End Region

#Region "冷房処理"

        ''' <summary>
        ''' 室内機冷房要求「冷房室内機処理容量」を計算します。
        ''' </summary>
        ''' <param name="requiredCoolingCapacity">要求冷房容量</param>
        ''' <param name="coolingCapacity">補正前冷房容量</param>
        ''' <param name="sensibleCooling">補正前顕熱容量</param>
        ''' <param name="coefficient">顕熱補正比</param>
        ''' <returns>室内機冷房要求</returns>
        Public Shared Function CalculateCoolingCapacity(ByVal requiredCoolingCapacity As Double, ByVal coolingCapacity As Double, ByVal sensibleCooling As Double, ByVal coefficient As Double) As Double
            ' The three zero checks guard the two divisors and short-circuit a zero multiplier. A
            ' zero in any of them yields 0 rather than Infinity or NaN.
            If coolingCapacity = 0.0# OrElse sensibleCooling = 0.0# OrElse coefficient = 0.0 Then Return 0.0#
            ' Scales the required load into the sensible portion. For example, required 5.0,
            ' capacity 10.0, coefficient 0.8 and sensible 7.0 give 5 / 10 / 0.8 × 7 = 4.375.
            Return (requiredCoolingCapacity / coolingCapacity / coefficient * sensibleCooling)
        End Function

        ''' <summary>
        ''' ファン風量補正標準。
        ''' </summary>
        ''' <param name="airFlowVariation">風量補正比</param>
        ''' <param name="available">利用可否</param>
        ''' <returns>補正比</returns>
        ''' <remarks>STページ時には適用外なので無条件に１を返します。</remarks>
        Public Shared Function AirFlowVariationRatio(ByVal airFlowVariation As Double, ByVal available As Boolean) As Double
            ' Both arguments are ignored. A fanRatio taken from here therefore leaves the Revise
            ' functions' result unchanged.
            Return 1.0#
        End Function

#End Region

#Region "能力補正"

        ''' <summary>
        ''' 冷房能力を補正します。
        ''' </summary>
        ''' <param name="beforeCapacity">補正前能力</param>
        ''' <param name="temperatureRatio">温度補正比</param>
        ''' <param name="pipingRatio">配管長補正比</param>
        ''' <param name="fanRatio">ファン補正比</param>
        ''' <param name="altitudeRatio">標高補正比</param>
        ''' <returns>補正済み能力</returns>
        Public Shared Function ReviseCoolingCapacity(ByVal beforeCapacity As Double, ByVal temperatureRatio As Double, ByVal pipingRatio As Double, ByVal fanRatio As Double, ByVal altitudeRatio As Double) As Double
            ' Plain product of all ratios, so the argument order does not affect the result. For
            ' example, 10.0 × 0.95 × 0.9 × 1.0 × 1.0 = 8.55. A zero ratio zeroes the capacity.
            Return beforeCapacity * temperatureRatio * pipingRatio * fanRatio * altitudeRatio
        End Function

        ''' <summary>
        ''' 暖房能力を補正します。
        ''' </summary>
        ''' <param name="beforeCapacity">補正前能力</param>
        ''' <param name="temperatureRatio">温度補正比</param>
        ''' <param name="pipingRatio">配管長補正比</param>
        ''' <param name="fanRatio">ファン補正比</param>
        ''' <param name="altitudeRatio">標高補正比</param>
        ''' <returns>補正済み能力</returns>
        Public Shared Function ReviseHeatingCapacity(ByVal beforeCapacity As Double, ByVal temperatureRatio As Double, ByVal pipingRatio As Double, ByVal fanRatio As Double, ByVal altitudeRatio As Double) As Double
            ' Same product as ReviseCoolingCapacity, kept separate for the heating side. For
            ' example, 8.0 × 1.1 × 0.95 × 1.0 × 1.0 = 8.36.
            Return beforeCapacity * temperatureRatio * pipingRatio * fanRatio * altitudeRatio
        End Function

#End Region

    End Class

    ''' <summary>
    ''' 室内機設置数制約違反例外クラス。
    ''' </summary>
    Public Class IndoorCountViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' コンストラクタ。
        ''' </summary>
        ''' <param name="indoorMaxCount">室内機最大接続台数</param>
        Public Sub New(ByVal indoorMaxCount As Integer)
            ' Passes the fixed code 656 and the maximum count, wrapped in an object array, to
            ' IntegrityViolationException.
            MyBase.New(656, New Object() {indoorMaxCount})
        End Sub

    End Class

End Namespace
