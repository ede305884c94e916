Imports System.Xml.Serialization

Namespace Globalization.Localizer

    ''' <summary>
    ''' 画面 (Window)・コントロール (Control) ごとの言語別の表示スタイル (フォント名) です。
    ''' </summary>
    <Serializable()> _
    Public Class StyleEntity

        ''' <summary>
        ''' XmlSerializer writes Window and Control as attributes of the element and FontName as a
        ''' child element.
        ''' </summary>
        <XmlAttribute()> Public Property Window As String
        <XmlAttribute()> Public Property Control As String

        Public Property FontName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal window As String, ByVal control As String)
            Me.Window = window
            Me.Control = control
        End Sub

        ''' <summary>
        ''' キー (Window, Control) が等しいかを返します。Nothing と空文字は同じに扱います。
        ''' </summary>
        Public Function IsSameKey(ByVal other As StyleEntity) As Boolean
            ' Comparison is ordinal and case-sensitive, so "Main" and "main" are different keys; a
            ' Nothing argument gives False. Example: (Nothing, "btnOk") matches ("", "btnOk") but
            ' not ("", "BtnOk").
            Return other IsNot Nothing AndAlso _
                String.Equals(If(Me.Window, String.Empty), If(other.Window, String.Empty), StringComparison.Ordinal) AndAlso _
                String.Equals(If(Me.Control, String.Empty), If(other.Control, String.Empty), StringComparison.Ordinal)
        End Function

    End Class

End Namespace
