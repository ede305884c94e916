Namespace Calculater
    ''' <summary>
    ''' Carries a message ID plus an optional limit horsepower and excess horsepower. Any value not
    ''' passed stays 0.
    ''' </summary>
    Public Class ExceedPowerException
        Inherits ApplicationException

        Private _messageID As Integer
        Private _limitPower As Double
        Private _exceedPower As Double

        ''' <summary>
        ''' エラーメッセージIDを取得します。
        ''' </summary>
        Public ReadOnly Property MessageID As Integer
            Get
                Return _messageID
            End Get
        End Property

        ''' <summary>
        ''' 制限馬力を取得します。
        ''' </summary>
        Public ReadOnly Property LimitPower As Double
            Get
                Return _limitPower
            End Get
        End Property

        ''' <summary>
        ''' 超過した馬力を取得します。
        ''' </summary>
        Public ReadOnly Property ExceedPower As Double
            Get
                Return _exceedPower
            End Get
        End Property

        ''' <summary>
        ''' メッセージIDを設定して、インスタンスを新規に作成します。
        ''' </summary>
        ''' <param name="messageID">メッセージID</param>
        ''' <remarks>
        ''' braIG 用
        ''' </remarks>
        Public Sub New(ByVal messageID As Int32)
            _messageID = messageID
        End Sub

        ''' <summary>
        ''' メッセージID, 制限馬力を設定して, インスタンスを新規に作成します.
        ''' </summary>
        ''' <param name="messageID">エラーメッセージID</param>
        ''' <param name="limitPower">制限馬力</param>
        ''' <remarks>
        ''' Gripen 用
        ''' </remarks>
        Public Sub New(ByVal messageID As Int32, ByVal limitPower As Double)
            ' Chained, so every numeric constructor sets the message ID first and then adds its
            ' own values.
            Me.New(messageID)
            _limitPower = limitPower
        End Sub

        ''' <summary>
        ''' メッセージID, 制限馬力, 超過馬力を設定して, インスタンスを新規に作成します.
        ''' </summary>
        ''' <param name="messageID">エラーメッセージID</param>
        ''' <param name="limitPower">制限馬力</param>
        ''' <param name="exceedPower">超過馬力</param>
        Public Sub New(ByVal messageID As Integer, ByVal limitPower As Double, ByVal exceedPower As Double)
            Me.New(messageID, limitPower)
            _exceedPower = exceedPower
        End Sub

        ''' <summary>
        ''' The string constructors leave MessageID, LimitPower and ExceedPower at 0, so a handler
        ''' reading MessageID gets 0.
        ''' </summary>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class
End Namespace
