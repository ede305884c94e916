' Raised when a hot-water unit or module breaks a height-difference limit. The allowable height is
' passed to the base exception, and the message depends on the difference type: ToHotWater gives
' M660 and ToStandard gives M661. Any other type throws ArgumentException during construction, so
' the caller receives that exception instead.
Namespace Calculater
    ''' <summary>
    ''' 温水ユニット / 温水モジュールの高低差違反の場合にスローする例外です。
    ''' </summary>
    Public Class HotWaterHeightViolationException
        Inherits IntegrityViolationException

        ''' <summary>
        ''' 種別、許容高さを設定してインスタンスを作成します。
        ''' </summary>
        ''' <param name="diffType">高低差の種別です。</param>
        ''' <param name="allowable">条件として利用する高低差の数値です。</param>
        Public Sub New(ByVal diffType As HotWaterHeightDiffType, ByVal allowable As Double)
            MyBase.New(GetMessageID(diffType), allowable)
        End Sub

        Private Shared Function GetMessageID(ByVal diffType As HotWaterHeightDiffType) As MessageID
            Select Case diffType
                Case HotWaterHeightDiffType.ToHotWater
                    Return MessageID.M660
                Case HotWaterHeightDiffType.ToStandard
                    Return MessageID.M661
                Case Else
                    Throw New ArgumentException("対応しない高低差の種別です。", NameOf(diffType))
            End Select

        End Function

    End Class
End Namespace
