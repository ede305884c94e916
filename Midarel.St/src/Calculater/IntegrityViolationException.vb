' Exception that carries either a numeric message ID with read-only arguments, or a plain message
' with an optional inner exception. The numeric constructors fill MessageID and Args for whoever
' formats the message. The string constructors pass the text to ApplicationException and leave the
' ID at 0 and Args as Nothing, so callers reading Args must handle both kinds.
Imports System.Collections.ObjectModel

Namespace Calculater
    ''' <summary>
    ''' 管理されている整合性を超えた場合に発生する例外を表すクラスです.
    ''' </summary>
    Public Class IntegrityViolationException
        Inherits ApplicationException

        ''' <summary>
        ''' Stored as Integer and returned through the MessageID-typed property below.
        ''' </summary>
        Private _messageID As Integer

        ''' <summary>メッセージIDを取得します.</summary>
        Public ReadOnly Property MessageID() As MessageID
            Get
                Return _messageID
            End Get
        End Property

        Private _args As ReadOnlyCollection(Of Object)

        ''' <summary>メッセージに含める値を取得します.</summary>
        Public ReadOnly Property Args() As ReadOnlyCollection(Of Object)
            Get
                Return _args
            End Get
        End Property

        ''' <summary>
        ''' <see cref="IntegrityViolationException"/> クラスの新しいインスタンスを初期化します.
        ''' </summary>
        ''' <param name="messageID">メッセージID.</param>
        Public Sub New(ByVal messageID As Integer)
            ' Passes an empty array, so Args becomes an empty collection rather than Nothing.
            Me.New(messageID, New Object() {})
        End Sub

        ''' <summary>
        ''' <see cref="IntegrityViolationException"/> クラスの新しいインスタンスを初期化します.
        ''' </summary>
        ''' <param name="messageID">メッセージID.</param>
        ''' <param name="args">メッセージに含める値のリスト.</param>
        Public Sub New(ByVal messageID As Integer, ByVal ParamArray args() As Object)
            _messageID = messageID
            ' ReadOnlyCollection wraps the array without copying it, so later changes to that
            ' array show through Args; the base message stays the default ApplicationException
            ' text.
            _args = New ReadOnlyCollection(Of Object)(args)
        End Sub

        ''' <summary>
        ''' <see cref="IntegrityViolationException"/> クラスの新しいインスタンスを初期化します.
        ''' </summary>
        ''' <param name="message">例外の原因を説明するメッセージ.</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ''' <summary>
        ''' <see cref="IntegrityViolationException"/> クラスの新しいインスタンスを初期化します.
        ''' </summary>
        ''' <param name="message">例外の原因を説明するメッセージ.</param>
        ''' <param name="innerException">例外と共に発生する例外.</param>
        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

    End Class
End Namespace
