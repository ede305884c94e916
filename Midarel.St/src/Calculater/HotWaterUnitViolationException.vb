' Raised for a hot-water unit connection count violation, always carrying message M658 with no
' extra arguments.
Namespace Calculater
    ''' <summary>
    ''' 温水ユニットの接続台数違反の場合にスローする例外です。
    ''' </summary>
    Public Class HotWaterUnitViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' インスタンスを新規に作成します。
        ''' </summary>
        Public Sub New()
            MyBase.New(MessageID.M658)
        End Sub

    End Class
End Namespace
