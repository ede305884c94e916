Namespace Global.Midarel.Common.Util

    ''' <summary>
    ''' 単位の換算を行います。
    ''' </summary>
    Public NotInheritable Class ConvertUtils

        ''' <summary>温度の単位</summary>
        Public Enum TemperatureUnits
            Celsius
            Centigrade = Celsius
            Fahrenheit
            Kelvin
        End Enum

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 温度を換算します。
        ''' </summary>
        Public Shared Function ConvertTemperature(ByVal value As Double, ByVal before As TemperatureUnits, ByVal after As TemperatureUnits) As Double
            If before = after Then Return value
            Dim celsius As Double
            Select Case before
                Case TemperatureUnits.Fahrenheit
                    celsius = (value - 32.0) * 5.0 / 9.0
                Case TemperatureUnits.Kelvin
                    celsius = value - 273.15
                Case Else
                    celsius = value
            End Select
            Select Case after
                Case TemperatureUnits.Fahrenheit
                    Return celsius * 9.0 / 5.0 + 32.0
                Case TemperatureUnits.Kelvin
                    Return celsius + 273.15
                Case Else
                    Return celsius
            End Select
        End Function

        ''' <summary>
        ''' 指定した単位 (既定は華氏) の温度を摂氏に換算します。
        ''' </summary>
        Public Shared Function ToCelsius(ByVal value As Double, Optional ByVal unit As TemperatureUnits = TemperatureUnits.Fahrenheit) As Double
            Return ConvertTemperature(value, unit, TemperatureUnits.Celsius)
        End Function

        ''' <summary>
        ''' 指定した単位 (既定は摂氏) の温度を華氏に換算します。
        ''' </summary>
        Public Shared Function ToFahrenheit(ByVal value As Double, Optional ByVal unit As TemperatureUnits = TemperatureUnits.Celsius) As Double
            Return ConvertTemperature(value, unit, TemperatureUnits.Fahrenheit)
        End Function

    End Class

End Namespace
