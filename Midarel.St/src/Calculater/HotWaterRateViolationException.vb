Namespace Calculater
    ''' <summary>
    ''' 温水ユニット / 温水モジュールの違反告示の場合にスローする例外です。
    ''' </summary>
    Public Class HotWaterRateViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' インスタンスを新規に作成します。
        ''' </summary>
        Public Sub New()
            ' Only the message ID is passed. No rate values go with it.
            MyBase.New(MessageID.M662)
        End Sub
    End Class
End Namespace
