Namespace Calculater
    ''' <summary>
    ''' MessageID stays 0 when a string constructor is used. ExceedHorsepower stays 0 unless the
    ''' two-argument constructor supplies the amount over the limit.
    ''' </summary>
    Public Class ExceedHorsepowerException : Inherits ApplicationException

        ''' <summary>
        ''' Reports a horsepower-limit error in one of two forms: a numeric message ID that may
        ''' carry the excess amount, or a text message that may wrap an inner exception.
        ''' </summary>
        Private _messageID As Integer
        Private _exceedHorsepower As Double

        Public ReadOnly Property MessageID() As Integer
            Get
                Return Me._messageID
            End Get
        End Property

        Public ReadOnly Property ExceedHorsepower() As Double
            Get
                Return Me._exceedHorsepower
            End Get
        End Property

        ''' <summary>
        ''' The ID constructors pass no text to the base class, so Message holds the default
        ''' ApplicationException text and the ID is the only specific detail.
        ''' </summary>
        Public Sub New(ByVal messageID As Integer)
            Me._messageID = messageID
        End Sub

        Public Sub New(ByVal messageID As Integer, ByVal exceedHorsepower As Double)
            Me._messageID = messageID
            Me._exceedHorsepower = exceedHorsepower
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class
End Namespace
