''' <summary>
''' 中継インターフェース (チャンネルの並び)
''' </summary>
Public Class RelayInterface
    Implements ICloneable

    ''' <summary>インターフェースNo.</summary>
    Public Property InterfaceNo() As Integer

    ''' <summary>チャンネル</summary>
    Public Property Channels() As RelayChannel() = New RelayChannel() {}

    ''' <summary>
    ''' One relay interface: an InterfaceNo and an array of channels numbered from 1, all built with
    ''' the same logic. The parameterless constructor gives an empty array, and every clone copies
    ''' each channel.
    ''' </summary>
    Public Sub New()
        Me.New(0, SignalLogics.Positive)
    End Sub

    ''' <param name="maxChannel">チャンネル数</param>
    ''' <param name="logic">各チャンネルの論理</param>
    Public Sub New(ByVal maxChannel As Integer, ByVal logic As SignalLogics)
        ' For maxChannel 3 the array bounds are 0 to 2 and the channels get Nos. 1, 2 and 3; for 0
        ' the bound is -1, so the array is empty and the loop is skipped.
        Dim channels(maxChannel - 1) As RelayChannel
        For c As Integer = 0 To maxChannel - 1
            channels(c) = New RelayChannel With {.ChannelNo = c + 1, .Logic = logic}
        Next
        Me.Channels = channels
    End Sub

    Public Function Clone() As RelayInterface
        Return DirectCast(Me.CloneableClone, RelayInterface)
    End Function

    Protected Function CloneableClone() As Object
        Dim result As New RelayInterface With {.InterfaceNo = Me.InterfaceNo}
        result.Channels = Me.Channels.Select(Function(c) c.Clone).ToArray()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.CloneableClone()
    End Function

End Class
