''' <summary>
''' システムの標準温度を初期化するクラスです。
''' </summary>
Public Class OutdoorTemperatureInitializer
    ''' <summary>
    ''' Holds both the settings being filled in and the project options used as their source.
    ''' </summary>
    Private _parameter As St.Entity.Parameter
    Private _defaultOutdoor As St.Entity.DefaultsOutdoorEntity

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="parameter">パラメータ</param>
    ''' <param name="defaultOutdoor">標準温度</param>
    Public Sub New(ByVal parameter As St.Entity.Parameter, ByVal defaultOutdoor As St.Entity.DefaultsOutdoorEntity)
        Me._parameter = parameter
        Me._defaultOutdoor = defaultOutdoor
    End Sub

    ''' <summary>
    ''' Cooling is set first, then heating. A temperature that already has a value is never
    ''' overwritten, so repeating the call changes neither value.
    ''' </summary>
    Public Sub Initialize()
        Me.SetCoolingTemperature()
        Me.SetHeatingTemperature()
    End Sub

    Private Sub SetCoolingTemperature()
        If Me._parameter.Settings.SystemSetting.CoolingTemperature.HasValue Then
            Return
        End If
        ' The project's outdoor cooling value is taken only when it exists and the project's
        ' temperature unit matches the settings' unit. Otherwise the default standard cooling
        ' temperature is used instead.
        If Me._parameter.Project.OptionEntity.Condition.Outdoor.CoolingDry.HasValue _
            AndAlso Me._parameter.Project.OptionEntity.View.TemperatureUnit _
                = Me._parameter.Settings.OptionSetting.View.TemperatureUnit Then
            ' The project value is converted to Decimal and passed to Saturate together with the
            ' cooling minimum and maximum from the defaults.
            Me._parameter.Settings.SystemSetting.CoolingTemperature _
                = Common.Util.NumberUtils.Saturate(CType(Me._parameter.Project.OptionEntity.Condition.Outdoor.CoolingDry.Value, Decimal), Me._defaultOutdoor.Cooling.Minimum, Me._defaultOutdoor.Cooling.Maximum)
        Else
            Me._parameter.Settings.SystemSetting.CoolingTemperature _
                = Me._defaultOutdoor.Cooling.Standard
        End If
    End Sub
    Private Sub SetHeatingTemperature()
        If Me._parameter.Settings.SystemSetting.HeatingTemperature.HasValue Then
            Return
        End If
        ' Heating reads the project's HeatingWet value, not a dry one. It uses the same unit check
        ' and falls back to the heating standard.
        If Me._parameter.Project.OptionEntity.Condition.Outdoor.HeatingWet.HasValue _
            AndAlso Me._parameter.Project.OptionEntity.View.TemperatureUnit _
                = Me._parameter.Settings.OptionSetting.View.TemperatureUnit Then
            Me._parameter.Settings.SystemSetting.HeatingTemperature = Common.Util.NumberUtils.Saturate(CType(Me._parameter.Project.OptionEntity.Condition.Outdoor.HeatingWet.Value, Decimal), Me._defaultOutdoor.Heating.Minimum, Me._defaultOutdoor.Heating.Maximum)
        Else
            Me._parameter.Settings.SystemSetting.HeatingTemperature _
                = Me._defaultOutdoor.Heating.Standard
        End If
    End Sub
End Class
