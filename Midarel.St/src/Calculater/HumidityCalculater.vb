' Converts between dry-bulb temperature, wet-bulb temperature and relative humidity. Each public
' method defaults to Celsius. For Fahrenheit, the inputs are converted to Celsius, the Celsius
' routine does the work, and temperature results are converted back and rounded to one decimal.
' Humidity is computed directly from saturation vapour pressures, while dry and wet bulb are found
' by bisection on the same relation, stopping on a tolerance or after 1000 steps.
Imports Midarel.Common.Util
Imports System.Math

Namespace Calculater

    Public Class HumidityCalculater
        ''' <summary>
        ''' Upper bound of the dry-bulb search in Celsius; answers above it cannot be reached.
        ''' </summary>
        Private Const Diameter As Double = 100
        ''' <summary>
        ''' Stop tolerance for the dry-bulb search, measured in percent relative humidity.
        ''' </summary>
        Private Const JudgmentRange As Double = 0.1

        Public Shared Function GetHumidity(ByVal db As Double, ByVal wb As Double) As Double
            Return GetHumidity(db, wb, TemperatureUnits.Celsius)
        End Function

        ''' <summary>
        ''' Relative humidity is a percentage, so only the inputs are converted and the result is
        ''' returned without any unit change.
        ''' </summary>
        Public Shared Function GetHumidity(ByVal db As Double, ByVal wb As Double, ByVal unit As TemperatureUnits) As Double
            Dim result As Double = 0

            Select Case unit
                Case TemperatureUnits.Fahrenheit
                    result = GetHumidityAtCelsius(ConvertUtils.ToCelsius(db), ConvertUtils.ToCelsius(wb))
                Case Else
                    result = GetHumidityAtCelsius(db, wb)
            End Select

            Return result

        End Function

        Public Shared Function GetDryBulb(ByVal wb As Double, ByVal rh As Double) As Double
            Return GetDryBulb(wb, rh, TemperatureUnits.Celsius)
        End Function

        Public Shared Function GetDryBulb(ByVal wb As Double, ByVal rh As Double, ByVal unit As TemperatureUnits) As Double
            Dim result As Double = 0

            Select Case unit
                Case TemperatureUnits.Fahrenheit
                    result = Round(ConvertUtils.ToFahrenheit(GetDryBulbAtCelsius(ConvertUtils.ToCelsius(wb), rh)), 1, MidpointRounding.AwayFromZero)
                Case Else
                    result = GetDryBulbAtCelsius(wb, rh)
            End Select

            Return result
        End Function

        Public Shared Function GetWetBulb(ByVal db As Double, ByVal rh As Double) As Double
            Return GetWetBulb(db, rh, TemperatureUnits.Celsius)
        End Function

        Public Shared Function GetWetBulb(ByVal db As Double, ByVal rh As Double, ByVal unit As TemperatureUnits) As Double
            Dim result As Double = 0

            Select Case unit
                Case TemperatureUnits.Fahrenheit
                    result = Round(ConvertUtils.ToFahrenheit(GetWetBulbAtCelsius(ConvertUtils.ToCelsius(db), rh)), 1, MidpointRounding.AwayFromZero)
                Case Else
                    result = GetWetBulbAtCelsius(db, rh)
            End Select
            Return result
        End Function

#Region "Private function"
        ''' <summary>
        ''' 乾球温度、湿球温度->相対湿度変換関数
        ''' </summary>
        Private Shared Function GetHumidityAtCelsius(ByVal db As Double, ByVal wb As Double) As Double
            '水蒸気圧
            Dim es As Double = 6.11 * (Pow(10, (7.5 * db) / (237.3 + db)))
            Dim esw As Double = 6.11 * (Pow(10, (7.5 * wb) / (237.3 + wb)))
            ' The actual vapour pressure is the wet-bulb saturation pressure less a term
            ' proportional to db − wb; it is divided by the dry-bulb saturation pressure and
            ' rounded to a whole percent. Example: db 25 and wb 20 give es ≈ 31.69, esw ≈ 23.39
            ' and a term ≈ 3.36, so (23.39 − 3.36) / 31.69 × 100 ≈ 63.
            Return Round((esw - ((506.625 * (db - wb)) / 755)) / es * 100, 0, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' 湿球温度->乾球温度変換関数
        ''' </summary>
        Private Shared Function GetDryBulbAtCelsius(ByVal wb As Double, ByVal rh As Double) As Double
            '水蒸気圧（Esw）を計算
            Dim Esw As Double = 6.11 * (Pow(10, (7.5 * wb) / (237.3 + wb)))
            Dim y As Double = 0
            Dim x As Double

            ' The dry bulb cannot be below the wet bulb, so the search spans wb to Diameter; at x
            ' = wb the computed humidity is exactly 100.
            Dim xUpper As Double = Diameter
            Dim xLower As Double = wb

            For i = 1 To 1000
                x = (xUpper + xLower) / 2

                '水蒸気圧（Es）を計算
                Dim Es As Double = 6.11 * (Pow(10, (7.5 * x) / (237.3 + x)))

                ' y falls as x rises, so a target rh below y means the dry bulb is higher, and the
                ' lower bound moves up.
                y = ((Esw - ((506.625 * (x - wb)) / 755)) / Es) * 100

                If rh < y Then
                    xLower = x
                Else
                    xUpper = x
                End If

                If Abs(rh - y) < JudgmentRange Then
                    Exit For
                End If
            Next

            ' If the tolerance is never met, the last midpoint after 1000 halvings is returned; an
            ' answer outside the bounds converges to the nearer bound.
            Return Round(x, 1, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' 乾球温度、相対湿度->湿球温度変換関数
        ''' </summary>
        Private Shared Function GetWetBulbAtCelsius(ByVal db As Double, ByVal rh As Double) As Double

            '水蒸気圧Esを計算
            Dim Es As Double = 6.11 * (Pow(10, (7.5 * db) / (237.3 + db)))

            '水蒸気Eを計算
            Dim E As Double = (Es * rh) / 100

            Dim y As Double = 0
            Dim x As Double

            ' The wet bulb is searched between absolute zero and the dry bulb; y rises with x, so
            ' an E above y moves the lower bound up.
            Dim xUpper As Double = db
            Dim xLower As Double = -273.15
            For i = 1 To 1000
                x = (xUpper + xLower) / 2

                Dim Esw As Double = 6.11 * (Pow(10, (7.5 * x) / (237.3 + x)))
                y = Esw - ((506.625 * (db - x)) / 755)

                If E > y Then
                    xLower = x
                Else
                    xUpper = x
                End If

                ' This tolerance is on vapour pressure rather than humidity and is far tighter
                ' than the 0.1 used by the dry-bulb search.
                If Abs(E - y) < 0.0000001 Then
                    Exit For
                End If
            Next
            Return Round(x, 1, MidpointRounding.AwayFromZero)
        End Function
#End Region
    End Class
End Namespace
