''' <summary>
''' 中継インターフェースの1チャンネル
''' </summary>
Public Class RelayChannel

    ''' <summary>チャンネルNo.</summary>
    Public Property ChannelNo() As Integer

    ''' <summary>論理</summary>
    Public Property Logic() As SignalLogics = SignalLogics.Positive

    ''' <summary>
    ''' One numbered channel with its signal logic; MemberwiseClone suffices because both properties
    ''' are value types.
    ''' </summary>
    Public Function Clone() As RelayChannel
        Return DirectCast(Me.MemberwiseClone, RelayChannel)
    End Function

End Class
