' Raised for a fresh-air unit height-difference violation, always with message M652 and no further
' arguments.
Namespace Calculater
    ''' <summary>
    ''' 外気処理ユニットの高低差違反の場合にスローする例外です。
    ''' </summary>
    Public Class FreshAirHeightViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' インスタンスを新規に作成します。
        ''' </summary>
        Public Sub New()
            MyBase.New(MessageID.M652)
        End Sub

    End Class
End Namespace
