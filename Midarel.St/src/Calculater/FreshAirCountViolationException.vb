' Raised when too many fresh-air units are connected. The message depends on the indoor selection
' mode: M664 for FreshAir and M651 for every other mode, chosen by a Shared helper because it runs
' inside the MyBase.New call.
Namespace Calculater
    ''' <summary>
    ''' 外気処理ユニットの接続可能台数を超えた場合にスローする例外です。
    ''' </summary>
    Public Class FreshAirCountViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' 接続台数違反情報を設定して, インスタンスを新規に作成します.
        ''' </summary>
        ''' <param name="indoorSelectionMode">室内ユニットの選択モードです。</param>
        Public Sub New(ByVal indoorSelectionMode As IndoorSelectionMode)
            MyBase.New(GetMessageID(indoorSelectionMode))
        End Sub

        Private Shared Function GetMessageID(ByVal selectionMode As IndoorSelectionMode) As MessageID
            Select Case selectionMode
                Case IndoorSelectionMode.FreshAir
                    Return MessageID.M664
                Case Else
                    Return MessageID.M651
            End Select
        End Function

    End Class
End Namespace
