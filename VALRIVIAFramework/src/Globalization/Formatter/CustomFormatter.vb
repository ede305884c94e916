Imports System.Globalization

Namespace Globalization.Formatter

    ''' <summary>
    ''' コントロールに表示する値の書式です。FormatPattern は String.Format の書式 (例: "{0:N1} kW") で、
    ''' 空のときは値をそのまま文字列にします。書式は現在のカルチャに従います。
    ''' </summary>
    <Serializable()> _
    Public Class CustomFormatter

        Private _formatPattern As String = String.Empty

        Public Property FormatPattern As String
            Get
                Return _formatPattern
            End Get
            Set(ByVal value As String)
                ' A Nothing assignment is stored as an empty string, so the field is never Nothing
                ' and Format falls back to plain conversion.
                _formatPattern = If(value, String.Empty)
            End Set
        End Property

        Public Function Format(ByVal value As Object) As String
            ' With no pattern, Nothing becomes an empty string. With "{0:N1} kW" under en-US,
            ' 1234.56 becomes "1,234.6 kW".
            If String.IsNullOrEmpty(_formatPattern) Then Return Convert.ToString(value, CultureInfo.CurrentCulture)
            Return String.Format(CultureInfo.CurrentCulture, _formatPattern, value)
        End Function

    End Class

End Namespace
