' Defines a linear equation, result = Slope × x + Intercept, with optional rounding, evaluated
' through GetValue as an override of AbstractEquation. The XmlInclude attribute lets the XML
' serializer read and write LimitedInputEquation instances wherever an EquationEntity is declared.
Imports System
Imports System.ComponentModel.Design
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic

Imports VALRIVIA.Framework.Util

Namespace Entity
    ''' <summary>
    ''' １次方程式
    ''' </summary>
    ''' <remarks></remarks>
    <XmlInclude(GetType(LimitedInputEquation))> _
    Public Class EquationEntity
        Inherits AbstractEquation

        Private _slope As Double
        Private _intercept As Double
        ''' <summary>
        ''' Nothing means no rounding; a value is the digit count passed to RoundJis.
        ''' </summary>
        Private _digit As Nullable(Of Integer)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' 傾き
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Slope() As Double
            Get
                Return _slope
            End Get
            Set(ByVal value As Double)
                _slope = value
            End Set
        End Property

        ''' <summary>
        ''' 切片
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Intercept() As Double
            Get
                Return _intercept
            End Get
            Set(ByVal value As Double)
                _intercept = value
            End Set
        End Property

        ''' <summary>
        ''' 端数処理を行う場合は桁数
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Digit() As Nullable(Of Integer)
            Get
                Return _digit
            End Get
            Set(ByVal value As Nullable(Of Integer))
                _digit = value
            End Set
        End Property

        ''' <summary>
        ''' 与入力に対する推定出力を取得します。
        ''' </summary>
        ''' <param name="x">入力値</param>
        ''' <returns>推定出力</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValue(ByVal x As Double) As Double
            ' Example: Slope 2, Intercept 0.5 and x 3 give 6.5.
            Dim and2Value As Double = (Me._slope * x) + Me._intercept

            ' With no Digit the raw result is returned unrounded; otherwise the result and Digit
            ' are passed to NumberUtils.RoundJis.
            If (Not Me._digit.HasValue) Then
                Return and2Value
            End If
            Return NumberUtils.RoundJis(and2Value, Me._digit.Value)
        End Function
    End Class
End Namespace
