' Builds the optional note texts for output, each from OptionStrings, using the settings and
' equipment given at construction. Most methods return Maybe.Some(text) when their condition holds
' and Maybe.None otherwise; several test every outdoor unit by wrapping each OutdoorSetting in an
' OutdoorDetails built on each call. The two professional-mode checks evaluate a ToNormal copy of
' the settings rather than the current one. The two FA methods return a plain string, which is
' empty when no note applies.
Imports STEntity = Midarel.St.Entity
Imports STManager = Midarel.St.Manager
Imports STRule = Midarel.St.Connects.Rules
Imports TEntity = Midarel.Entity

''' <summary>
''' アノテーションの取得を取り扱うクラス。
''' </summary>
''' <remarks></remarks>
Public Class AnnotationResource
    ''' <summary>
    ''' Read on every call rather than cached, so each note reflects the state of the settings
    ''' object at the moment it is asked for.
    ''' </summary>
    Private ReadOnly _settings As TEntity.Settings
    Private ReadOnly _equipment As TEntity.EquipmentEntity

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="settings">現在の設定状態。</param>
    ''' <param name="equipment">機器情報。</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal settings As TEntity.Settings, ByVal equipment As TEntity.EquipmentEntity)
        _settings = settings
        _equipment = equipment
    End Sub

    ''' <summary>
    ''' ルールチェックの旨を表現する注釈。
    ''' </summary>
    ''' <returns>作成した注釈。</returns>
    ''' <remarks></remarks>
    Public Function RuleCheckNote() As Maybe(Of String)
        ' The note is produced when the rule check does not cover all pipes; with all-pipe
        ' checking on, the result is None.
        If Not _settings.OptionSetting.Specify.IsAllPipeRuleCheck() Then
            Return Maybe.Some(OptionStrings.RuleCheckNote)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 相当管長算出係数を加味している場合の注釈。
    ''' </summary>
    ''' <returns>作成した注釈。</returns>
    ''' <remarks></remarks>
    Public Function FactorNote() As Maybe(Of String)
        If _settings.OptionSetting.Specify.EquivalentFactorCheck Then
            ' The configured equivalent factor value is formatted into the note text, so the text
            ' changes with the factor setting.
            Return Maybe.Some(String.Format(OptionStrings.FactorNote, _
                _settings.OptionSetting.Specify.EquivalentFactor))
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 全ての室外機が規定容量に収まっているかを表現する注釈。
    ''' </summary>
    ''' <returns>作成した注釈。</returns>
    ''' <remarks></remarks>
    Public Function DivideCapacityNote() As Maybe(Of String)
        ' The query is lazy: OutdoorDetails objects are created only as Any enumerates, and
        ' enumeration stops at the first unit failing the capacity split check; no outdoor
        ' settings means None.
        Dim outdoors = From o In _settings.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, _settings, _equipment)
        If outdoors.Any(Function(d) Not d.CheckDivideCapacity()) Then
            Return Maybe.Some(OptionStrings.DivideCapacityNote)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 高低差の誤差についての注釈。
    ''' </summary>
    ''' <returns>作成した注釈。</returns>
    ''' <remarks></remarks>
    Public Function DistrustHeight() As Maybe(Of String)
        Dim outdoors = From o In _settings.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, _settings, _equipment)
        ' Only the first outdoor unit whose outdoor-side or indoor-side height is flagged supplies
        ' the figure in the note, even if later units are flagged too.
        Dim detail = outdoors.FirstOrDefault(Function(d) _
            d.IsDistrustOutdoorHeight() OrElse d.IsDistrustIndoorHeight())
        If Not detail Is Nothing Then
            Return Maybe.Some(String.Format(OptionStrings.DistrustHeight, _
                detail.DistrustHeight, _
                PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.LengthUnit)))
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 仕様値を超えて設定している場合の注釈。
    ''' </summary>
    ''' <returns>作成した注釈。</returns>
    ''' <remarks></remarks>
    Public Function OutOfSpecificationsLimits() As Maybe(Of String)
        ' Depends only on the margin option flag, not on whether any unit actually exceeds a
        ' specification value.
        If _settings.OptionSetting.Specify.ConnectingMarginCheck Then
            Return Maybe.Some(OptionStrings.OutOfSpecificationsLimits)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 外気温度条件注意文１
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputMessage1() As Maybe(Of String)
        ' Unconditional, as are the third and fourth messages; only the second carries data.
        Return Maybe.Some(OptionStrings.OutputMessage1)
    End Function

    ''' <summary>
    ''' 外気温度条件注意文２
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputMessage2() As Maybe(Of String)
        Return Maybe.Some(String.Format(OptionStrings.OutputMessage2, _
            STManager.UnitManager.Instance().GetUsableUnitNames(_equipment)))
    End Function

    ''' <summary>
    ''' 外気温度条件注意文３
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputMessage3() As Maybe(Of String)
        Return Maybe.Some(OptionStrings.OutputMessage3)
    End Function

    ''' <summary>
    ''' 外気温度条件注意文４
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputMessage4() As Maybe(Of String)
        Return Maybe.Some(OptionStrings.OutputMessage4)
    End Function

    ''' <summary>
    ''' 外気温度が標準条件に無い場合
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutOfNormalOutdoorTemperature() As Maybe(Of String)
        ' Outside professional mode the current settings already represent normal conditions, so
        ' no comparison is made.
        If Not _settings.IsProfessionalMode() Then
            Return Maybe.None
        End If

        ' 通常時の設定から選定しなおす。
        Dim currentNormal = _settings.ToNormal()
        ' The rule is built from the normal-condition copy, so the temperatures checked are those
        ' the settings would have under normal conditions.
        Dim rule = STRule.TemperatureLocalRule.Create(currentNormal, _equipment)

        ' どちらかが範囲外であれば注釈を出す。
        If Not rule.IsChangeableCooling(currentNormal.SystemSetting.CoolingTemperature.Value).IsMatch OrElse _
                Not rule.IsChangeableHeating(currentNormal.SystemSetting.HeatingTemperature.Value).IsMatch Then
            Return Maybe.Some(OptionStrings.OutOfNormalOutdoorTemperature)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 選定率が標準条件に無い場合
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutOfNormalSelectionRate() As Maybe(Of String)
        If Not _settings.IsProfessionalMode() Then
            Return Maybe.None
        End If

        ' 通常時の設定から選定しなおす。
        Dim currentNomal = _settings.ToNormal()
        ' Details are built against currentNomal rather than _settings, so each connected rate is
        ' judged under normal conditions.
        Dim outdoors = From o In currentNomal.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, currentNomal, _equipment)
        If outdoors.Any(Function(detail) Not detail.WithinConnectedRate()) Then
            Return Maybe.Some(OptionStrings.OutOfNormalSelectionRate)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 高低差の許容範囲を超える場合
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExceedsHeightBetweenIndoorLimitNote() As Maybe(Of String)
        ' A new manager is created on each call; the three allowable-limit methods below do the
        ' same.
        Dim allowableManager = New STManager.AllowableManager

        Dim outdoors = From o In _settings.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, _settings, _equipment)
        ' The warning decision uses the unit type, horsepower, outdoor unit position and the
        ' height between indoor units; any one unit needing it yields the note.
        If outdoors.Any( _
            Function(detail) allowableManager.NeedWarningAboutIndoorHeightDiff( _
                detail.UnitType, _
                detail.HorsePower, _
                detail.OutdoorUnitPosition, _
                detail.GetHeightBetweenIndoor())) Then
            Return Maybe.Some(OptionStrings.ExceedsHeightBetweenIndoorLimitNote)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 推奨接続比未満の場合
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BelowRatioIsNotRecommendedNote() As Maybe(Of String)
        Dim allowableManager = New STManager.AllowableManager

        Dim outdoors = From o In _settings.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, _settings, _equipment)
        ' FirstOrDefault returns Nothing when every unit has a recommended ratio, which leads to
        ' None.
        Dim belowDetail = outdoors.FirstOrDefault(Function(detail) Not allowableManager.IsRecommendedRatio( _
                detail.UnitType, _
                detail.ConnectedRate))
        If Not belowDetail Is Nothing Then
            ' The ratio shown is that of the first outdoor unit below its recommended ratio.
            Dim recommendedRatio = _
                allowableManager.GetRecommendedRatio(belowDetail.UnitType)
            Return Maybe.Some(String.Format(OptionStrings.BelowRatioIsNotRecommendedNote, _
                                            recommendedRatio))
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' 特別注意文添付範囲内の場合
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WithinRangeOfContactAgent() As Maybe(Of String)
        Dim allowableManager = New STManager.AllowableManager

        Dim outdoors = From o In _settings.OutdoorSettings
            Select New STEntity.OutdoorDetails(o, _settings, _equipment)
        ' True when any outdoor unit's type and horsepower fall in the special-notice range.
        If outdoors.Any(Function(detail) allowableManager.WithinRangeOfContactAgent( _
                detail.UnitType, _
                detail.HorsePower)) Then
            Return Maybe.Some(OptionStrings.WithinRangeOfContactAgent)
        End If
        Return Maybe.None
    End Function

    ''' <summary>
    ''' FA参照技術資料
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReferTechnicalDocumentForFAIntake() As String
        ' Returns an empty string instead of Maybe.None when no outdoor unit uses FA intake
        ' selection, so callers must test for an empty string.
        If _settings.OutdoorSettings.Any( _
            Function(o) o.IndoorSelectionMode = IndoorSelectionMode.FaIntake) = False Then
            Return ""
        End If
        Return OptionStrings.ReferTechnicalDocumentForFAIntake
    End Function

    ''' <summary>
    ''' FA吸排熱により外気温度が標準条件範囲外のときの注釈
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TemperatureOutOfRangeForFAIntake() As String
        ' Same condition as the previous method, so these two FA notes are either both present or
        ' both empty.
        If _settings.OutdoorSettings.Any( _
            Function(o) o.IndoorSelectionMode = IndoorSelectionMode.FaIntake) = False Then
            Return ""
        End If
        Return OptionStrings.TemperatureOutOfRangeForFAIntake
    End Function

End Class
