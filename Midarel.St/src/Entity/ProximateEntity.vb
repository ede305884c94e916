' Evaluates an approximation polynomial whose coefficients are stored lowest power first in
' Parameter, optionally rounding the result to Digit places through NumberUtils.RoundJis.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Util

Namespace Entity

    ''' <summary>
    ''' 近似式の係数
    ''' </summary>
    Public Class ProximateEntity
        Inherits AbstractEquation

        ''' <summary>
        ''' 係数
        ''' </summary>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(Single))>
        Public ReadOnly Property Parameter As New List(Of Single)

        ''' <summary>
        ''' 丸める桁数
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Digit As Integer?

        Public Overrides Function GetValue(ByVal x As Double) As Double
            Dim value As Double = 0
            ' Parameter(i) multiplies x to the power i, so {1, 2, 3} at x = 2 gives 3*4 + 2*2 + 1
            ' = 17; an empty list yields 0.
            For i As Integer = _parameter.Count - 1 To 0 Step -1
                value += _parameter(i) * Math.Pow(x, i)
            Next

            ' With Digit unset, the raw sum is returned unrounded.
            If Not _digit.HasValue Then Return value
            Return NumberUtils.RoundJis(value, _digit.Value)
        End Function

    End Class
End Namespace
