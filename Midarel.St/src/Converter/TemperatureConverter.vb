' Converts the temperature values stored in a Settings object from one unit to another, in place.
' ConvertAll wraps ConvertValue in a lambda that captures the source and target units and hands it
' to the indoor and outdoor passes. Each pass reads a value, converts it and writes it back.
' ConvertValue maps the entity unit enum to the utility enum on both sides, converts, and rounds
' to one decimal place.
Imports Midarel.Entity
Imports Midarel.Common.Util.ConvertUtils

Namespace Converter
    ''' <summary>
    ''' 温度単位変換を司る
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class TemperatureConverter
        Inherits AbstractConverter

        '----------------------------------------------------------------
        ' コンストラクタ	[in]settings	設定オブジェクト
        '----------------------------------------------------------------
        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            MyBase.New(settings, equipment)
        End Sub

        ''' <summary>
        ''' 変換を行う
        ''' </summary>
        ''' <param name="before"></param>
        ''' <param name="after"></param>
        ''' <remarks></remarks>
        Public Sub ConvertAll(ByVal before As TemperatureUnits, ByVal after As TemperatureUnits)
            ' Indoor values are converted first, then system and outdoor values; each call
            ' converts every value once, so two calls with the same units convert twice.
            ConvertIndoorData(Function(value) ConvertValue(value, before, after))
            ConvertOutdoorData(Function(value) ConvertValue(value, before, after))
        End Sub

        Public Shared Function ConvertValue(ByVal value As Double, ByVal before As TemperatureUnits, ByVal after As TemperatureUnits) As Double
            ' Both units are mapped before delegating, and because the mapped arguments are of the
            ' utility enum type, this calls the overload below rather than itself.
            Return ConvertValue(value, GetConvertUnit(before), GetConvertUnit(after))
        End Function

        Public Shared Function ConvertValue(ByVal value As Double, ByVal before As Midarel.Common.Util.ConvertUtils.TemperatureUnits, ByVal after As Midarel.Common.Util.ConvertUtils.TemperatureUnits) As Double
            ' The result is rounded to one decimal place by NumberUtils.RoundJis, so each
            ' converted value is stored with at most one decimal.
            Return VALRIVIA.Framework.Util.NumberUtils.RoundJis(ConvertTemperature(value, before, after), 1)
        End Function

        Private Shared Function GetConvertUnit(ByVal unit As TemperatureUnits) As Midarel.Common.Util.ConvertUtils.TemperatureUnits
            Dim retValue As Midarel.Common.Util.ConvertUtils.TemperatureUnits
            Select Case unit
                ' Celsius and CelsiusInt map to the same utility unit, so converting between those
                ' two only rounds the value to one decimal.
                Case TemperatureUnits.Celsius, TemperatureUnits.CelsiusInt
                    retValue = Midarel.Common.Util.ConvertUtils.TemperatureUnits.Celsius
                Case TemperatureUnits.Fahrenheit
                    retValue = Midarel.Common.Util.ConvertUtils.TemperatureUnits.Fahrenheit
            End Select
            Return retValue
        End Function

        Private Sub ConvertOutdoorData(ByVal converter As Func(Of Double, Double))
            ' These are nullable Decimal values while the converter works on Double, so each is
            ' converted to Double and back; an absent value stays Nothing.
            If Me.Settings.SystemSetting.CoolingTemperature.HasValue Then
                Me.Settings.SystemSetting.CoolingTemperature = Convert.ToDecimal(converter(Convert.ToDouble(Me.Settings.SystemSetting.CoolingTemperature.Value)))
            End If
            If Me.Settings.SystemSetting.HeatingTemperature.HasValue Then
                Me.Settings.SystemSetting.HeatingTemperature = Convert.ToDecimal(converter(Convert.ToDouble(Me.Settings.SystemSetting.HeatingTemperature.Value)))
            End If
            For Each item As OutdoorSetting In Me.Settings.OutdoorSettings
                ' Fresh-air intake values are converted only when present.
                If item.CoolingWetForFAIntake.HasValue Then
                    item.CoolingWetForFAIntake = converter(item.CoolingWetForFAIntake.Value)
                End If
                If item.HeatingDryForFAIntake.HasValue Then
                    item.HeatingDryForFAIntake = converter(item.HeatingDryForFAIntake.Value)
                End If
            Next
        End Sub

        Private Sub ConvertIndoorData(ByVal converter As Func(Of Double, Double))
            ' Indoor temperatures are not nullable, so each one is converted unconditionally.
            For Each item In Me.Settings.ZoneSetting.GetIndoorList(True)
                item.CoolingDry = converter(item.CoolingDry)
                item.CoolingWet = converter(item.CoolingWet)
                item.HeatingWet = converter(item.HeatingWet)
            Next
        End Sub

        ''' <summary>
        ''' Converts the optional indoor condition temperatures, each only when it has a value.
        ''' </summary>
        Private Sub ConvertCondition(ByVal converter As Func(Of Double, Double))
            Dim indoor As IndoorConditionEntity = Me.Settings.OptionSetting.Condition.Indoor
            If indoor.CoolingDry.HasValue Then
                indoor.CoolingDry = converter(indoor.CoolingDry.Value)
            End If
            If indoor.CoolingWet.HasValue Then
                indoor.CoolingWet = converter(indoor.CoolingWet.Value)
            End If
            If indoor.HeatingWet.HasValue Then
                indoor.HeatingWet = converter(indoor.HeatingWet.Value)
            End If
        End Sub

    End Class
End Namespace
