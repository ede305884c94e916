' Keeps FSUnitSetting items keyed by No, finds or removes them by No or by DrawOutdoorUnitNo, and
' issues new unit numbers from 1000 upward by sorting a temporary copy. Cloning through ICloneable
' adds each setting's Clone to a new collection.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 冷媒管理ユニットの設定のコレクションです。
''' </summary>
Public Class FSUnitSettingCollection
    Inherits GenericCollection(Of FSUnitSetting)
    Implements ICloneable

    ''' <summary>ユニットNo開始値</summary>
    Const StartNo As Integer = 1000

    ''' <summary>指定されたユニットNoのオブジェクトを取得します。</summary>
    Public Function GetFSUnitSetting(ByVal no As Integer) As FSUnitSetting
        For Each obj As FSUnitSetting In Me
            ' Returns the first match; later items with the same No are never reached.
            If obj.No = no Then
                Return obj
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>新しいユニットNoを取得します。</summary>
    Public Function GetNewUnitNo() As Integer
        Dim unitNo As Integer = 0

        Dim collection As New FSUnitSettingCollection
        collection.AddRange(Me.ToArray())

        ' Example: no items gives 1000, and Nos 1000 and 1002 give 1003. A single No 7 gives 8,
        ' because existing numbers below 1000 are not raised.
        If collection.Count = 0 Then
            unitNo = FSUnitSettingCollection.StartNo
        Else
            collection.Sort()
            unitNo = collection.Item(collection.Count - 1).No + 1
        End If

        Return unitNo

    End Function

    ''' <summary>
    ''' 指定されたユニットを削除します。
    ''' </summary>
    ''' <param name="no">削除する冷媒管理ユニットのNo.</param>
    Public Sub RemoveNo(ByVal no As Integer)

        For i As Integer = 0 To Me.Count - 1
            If Me.Item(i).No = no Then
                ' Removes only the first match and returns at once, before the fixed loop bound
                ' can index past the shortened list.
                Me.RemoveAt(i)
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' 指定された室外機に属している冷媒管理ユニットを削除します。
    ''' </summary>
    ''' <param name="outdoorNo">削除する冷媒管理ユニットが連系している室外機のNo</param>
    Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
        Dim c As Integer = 0
        With Me

            For i As Integer = 0 To .Count - 1
                ' c counts removals, so i - c stays on the item that was at position i as later
                ' items shift down.
                If .Item(i - c).DrawOutdoorUnitNo = outdoorNo Then
                    .RemoveAt(i - c)
                    c += 1
                End If
            Next
        End With

    End Sub

#Region "ICloneable"

    ''' <summary>オブジェクトの複製を作ります。</summary>
    Public Shadows Function Clone() As FSUnitSettingCollection
        Return DirectCast(Me.CloneableClone(), FSUnitSettingCollection)
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Dim clone As New FSUnitSettingCollection

        For Each settings As FSUnitSetting In Me
            clone.Add(settings.Clone)
        Next

        Return clone

    End Function

#End Region

End Class
