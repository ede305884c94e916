Imports Midarel.Common.Util

Namespace Entity
    ''' <summary>
    ''' 入力値の許容範囲を設定できる <see cref="AbstractEquation" /> の実装
    ''' </summary>
    Public Class LimitedInputEquation
        Inherits EquationEntity

        ''' <summary>
        ''' 入力値の最小値を取得または設定します。
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute>
        Public Property Minimum() As Double
        ''' <summary>
        ''' 入力値の最大値を取得または設定します。
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute()> Public Property Maximum() As Double

        ''' <summary>
        ''' 値を取得します。
        ''' </summary>
        ''' <param name="x">対象とする入力値を指定します。</param>
        ''' <returns>計算結果を返します。</returns>
        ''' <remarks>
        ''' この実装は、入力値を許容範囲内に丸めてから計算を行います。
        ''' </remarks>
        Public Overrides Function GetValue(ByVal x As Double) As Double
            '飽和
            x = NumberUtils.Saturate(x, Me.Minimum, Me.Maximum)
            ' Only the clamped value reaches the base equation. For example, with Minimum 10 and
            ' Maximum 40, an input of 50 is computed as 40.
            Return MyBase.GetValue(x)
        End Function
    End Class
End Namespace
