Namespace Globalization.Localizer

    ''' <summary>
    ''' 1 言語分の文言ファイルの内容です。Name はカルチャ名 (例: ja-JP) です。
    ''' </summary>
    <Serializable()> _
    Public Class CultureEntity

        Public Property Name As String

        ''' <summary>画面・コントロールの文言</summary>
        Public Property Resource As New ResourceCollection

        ''' <summary>メッセージの文言</summary>
        Public Property MessageResource As New ResourceCollection

        ''' <summary>画面・コントロールの表示スタイル (フォント)</summary>
        Public Property Style As New StyleCollection

    End Class

End Namespace
