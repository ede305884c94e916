' Raised for a fresh-air unit rate violation, always carrying message M653 with no further
' arguments.
Namespace Calculater
    ''' <summary>
    ''' 外気処理ユニットの違反告示の場合にスローする例外です。
    ''' </summary>
    Public Class FreshAirRateViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' インスタンスを新規に作成します.
        ''' </summary>
        Public Sub New()
            MyBase.New(MessageID.M653)
        End Sub

    End Class
End Namespace
