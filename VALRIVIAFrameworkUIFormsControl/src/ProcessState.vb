''' <summary>
''' 処理の状態を表します。同じ値の別名は、呼び出し側ごとの呼び方です。
''' </summary>
Public Enum ProcessState
    ''' <summary>
    ''' Names that share a value are one value at run time, so ToString on such a value can give any
    ''' of its names and a Select Case cannot tell them apart.
    ''' </summary>
    Start = 0
    Begin = Start
    StartCommand = Start
    Exeute = 1
    Perform = Exeute
    ExecuteCommand = Exeute
    Done = 2
    Completed = Done
    Finish = Done
    Finished = Done
    Success = Done
    ''' <summary>
    ''' Idle equals Done, so an idle state and a finished one compare equal.
    ''' </summary>
    Idle = Done
    Failed = 3
    Fail = Failed
    Faulted = Failed
    [Error] = Failed
    Exception = Failed
End Enum

Public Delegate Sub ProcessStateChangedEventHandler(ByVal sender As Object, ByVal e As ProcessStateChangedEventArgs)

''' <summary>
''' 処理状態の変化を通知するイベントのデータです。
''' </summary>
Public Class ProcessStateChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Read-only auto properties; only the constructors below set them, through their backing
    ''' fields.
    ''' </summary>
    Public ReadOnly Property State As ProcessState
    Public ReadOnly Property Message As String
    Public ReadOnly Property Exception As System.Exception

    Public Sub New(ByVal state As ProcessState, ByVal message As String)
        Me.New(state, message, Nothing)
    End Sub

    ''' <summary>
    ''' With ex Nothing the message is the empty string and Exception is Nothing.
    ''' </summary>
    Public Sub New(ByVal state As ProcessState, ByVal ex As System.Exception)
        ' Without its own text the message is the exception's.
        Me.New(state, If(ex Is Nothing, String.Empty, ex.Message), ex)
    End Sub

    Public Sub New(ByVal state As ProcessState, ByVal message As String, ByVal ex As System.Exception)
        _State = state
        _Message = message
        _Exception = ex
    End Sub

End Class

Public Delegate Sub ProgressChangedEventHandler(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)

''' <summary>
''' 進捗の変化を通知するイベントのデータです。
''' </summary>
Public Class ProgressChangedEventArgs
    Inherits EventArgs

    Public ReadOnly Property Percentage As Integer
    Public ReadOnly Property Message As String

    ''' <summary>
    ''' The percentage is stored as given; nothing limits it to 0 to 100.
    ''' </summary>
    Public Sub New(ByVal percentage As Integer, ByVal message As String)
        _Percentage = percentage
        _Message = message
    End Sub

End Class
