Namespace Calculater
    ''' <summary>
    ''' 温水ユニット / 温水モジュールの接続可能台数を超えた場合にスローする例外です。
    ''' </summary>
    Public Class HotWaterCountViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' インスタンスを新規に作成します。
        ''' </summary>
        Public Sub New()
            ' Only the message ID is passed. No count or limit goes with it.
            MyBase.New(MessageID.M659)
        End Sub

    End Class
End Namespace
