Namespace Entity
    ''' <summary>
    ''' 入力値から値を計算する式の基底クラス。
    ''' </summary>
    <System.Xml.Serialization.XmlInclude(GetType(EquationEntity))>
    <System.Xml.Serialization.XmlInclude(GetType(ProximateEntity))>
    <System.Xml.Serialization.XmlInclude(GetType(TemperatureDataConvertion))>
    Public MustInherit Class AbstractEquation
        Inherits VALRIVIA.Framework.AbstractEntity

        ''' <summary>
        ''' 値を取得します。
        ''' </summary>
        ''' <param name="x">対象とする入力値を指定します。</param>
        ''' <returns>計算結果を返します。</returns>
        Public MustOverride Function GetValue(ByVal x As Double) As Double

    End Class
End Namespace
