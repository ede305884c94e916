Namespace Util

    ''' <summary>
    ''' 数値の端数処理を行います。digits は小数点以下の桁数です (負の値は整数部の桁)。
    ''' 2 進数の誤差で丸めがずれないよう、Decimal に直して計算します。
    ''' </summary>
    Public NotInheritable Class NumberUtils

        Private Sub New()
        End Sub

        ''' <summary>四捨五入 (0.5 は 0 から遠い方へ)</summary>
        Public Shared Function RoundHarf(ByVal value As Double, ByVal digits As Integer) As Double
            ' Example: RoundHarf(2.345, 2) gives 234.5 in Decimal, then 235, then 2.35; the
            ' nearest Double to 2.345 is slightly below it, so rounding in Double could give 2.34.
            Return Round(value, digits, Function(d) Math.Round(d, MidpointRounding.AwayFromZero))
        End Function

        ''' <summary>JIS Z 8401 の丸め (最近接偶数への丸め)</summary>
        Public Shared Function RoundJis(ByVal value As Double, ByVal digits As Integer) As Double
            ' Example: RoundJis(2.345, 2) gives 234.5, which rounds to the even 234, so the result
            ' is 2.34; RoundJis(2.355, 2) gives 2.36.
            Return Round(value, digits, Function(d) Math.Round(d, MidpointRounding.ToEven))
        End Function

        ''' <summary>切り上げ (0 から遠い方へ)</summary>
        Public Shared Function RoundUp(ByVal value As Double, ByVal digits As Integer) As Double
            ' Example: RoundUp(-1.21, 1) gives -12.1, Floor gives -13, so the result is -1.3.
            Return Round(value, digits, Function(d) If(d < 0, Math.Floor(d), Math.Ceiling(d)))
        End Function

        ''' <summary>切り捨て (0 の方へ)</summary>
        Public Shared Function RoundDown(ByVal value As Double, ByVal digits As Integer) As Double
            ' Example: RoundDown(-1.29, 1) gives -12.9, Truncate gives -12, so the result is -1.2.
            Return Round(value, digits, Function(d) Math.Truncate(d))
        End Function

        Private Shared Function Round(ByVal value As Double, ByVal digits As Integer, ByVal toInteger As Func(Of Decimal, Decimal)) As Double
            ' NaN and infinities are returned unchanged because CDec cannot represent them.
            If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return value
            ' A negative digits gives a fractional scale: RoundHarf(1250, -2) uses 0.01, so 12.5
            ' becomes 13 and then 1300. A value or product beyond Decimal's range raises
            ' OverflowException.
            Dim scale As Decimal = CDec(Math.Pow(10, digits))
            ' The Decimal result is converted back, so the caller gets the nearest Double, for
            ' example for 2.35.
            Return CDbl(toInteger(CDec(value) * scale) / scale)
        End Function

    End Class

End Namespace
