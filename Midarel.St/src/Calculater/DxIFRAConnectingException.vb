' Raised when the DxIF RA connection rule fails. The message ID is chosen from the rule's error
' type, and the adapter's main power is passed to the base exception as the message argument. The
' rule's information is also kept on the instance.
Namespace Calculater
    ''' <summary>
    ''' ＤＸ接点ＰＣ基板アダプタの接続条件に違反した場合にスローする例外です。
    ''' </summary>
    Public Class DxIFRAConnectingException
        Inherits IntegrityViolationException
        Private ReadOnly _information As Connects.Rules.DxIF.DxIFRAConnectingInformation

        ''' <summary>
        ''' アダプタの情報を受け取ってインスタンスを作成します。
        ''' </summary>
        ''' <param name="information">アダプタの情報です。</param>
        Public Sub New(ByVal information As Connects.Rules.DxIF.DxIFRAConnectingInformation)
            MyBase.New(GetMessageID(information), information.MainPower)
            _information = information
        End Sub

        ''' <summary>
        ''' Shared because it is called inside the MyBase.New call, before the instance exists. Both
        ''' capacity-mixing errors share M666, OnlySameCapacity maps to M668, and OneByOneImpossible
        ''' maps to M413.
        ''' </summary>
        Private Shared Function GetMessageID(ByVal information As St.Connects.Rules.DxIF.DxIFRAConnectingInformation) As MessageID
            Select Case information.ErrorType
                Case Connects.Rules.DxIF.DxIFRAConnectingError.ExceedingCapacityMixedStandard, _
                     Connects.Rules.DxIF.DxIFRAConnectingError.ExceedingCapacityMixedDxIF
                    Return MessageID.M666
                Case Connects.Rules.DxIF.DxIFRAConnectingError.OnlySameCapacity
                    Return MessageID.M668
                Case Connects.Rules.DxIF.DxIFRAConnectingError.OneByOneImpossible
                    Return MessageID.M413
            End Select
        End Function

    End Class
End Namespace
