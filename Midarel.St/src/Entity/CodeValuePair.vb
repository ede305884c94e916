' Pairs a code string with a value string; the constructor trims the code, but the Code setter
' stores text exactly as given.
Imports VALRIVIA.Framework

Namespace Entity
    ''' <summary>
    ''' コードと値のクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CodeValuePair
        Inherits AbstractEntity


        '変数
        Private _code As String
        Private _value As String

        'プロパティ

        ''' <summary>
        ''' コードプロパティ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                ' No trimming on later assignment, so Code can again hold surrounding spaces.
                _code = value
            End Set
        End Property


        ''' <summary>
        ''' 値プロパティ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Value() As String
            Get
                Return _value
            End Get
            Set(ByVal value As String)
                _value = value
            End Set
        End Property

        ''' <param name="code">コード</param>
        ''' <param name="value">値</param>
        Public Sub New(ByVal code As String, ByVal value As String)
            ' Trims surrounding spaces so "  A01 " is stored as "A01"; a Nothing code raises
            ' NullReferenceException here because Trim is called on it.
            Me._code = code.Trim
            ' The value is kept untrimmed.
            Me._value = value
        End Sub
    End Class
End Namespace
