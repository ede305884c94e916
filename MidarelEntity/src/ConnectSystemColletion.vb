' Holds ConnectSystemEntity items and adds removal by unit type and number, plus copying. RemoveBy
' deletes every entry that matches both values in one forward pass, and the obsolete outdoor
' method forwards to it with ConnectUnitType.Outdoor. Clone and ICloneable.Clone both go through
' CloneableClone, which fills a new collection with a clone of each entity.
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 連系システムのコレクション
''' </summary>
''' <remarks></remarks>
Public Class ConnectSystemColletion
    Inherits GenericCollection(Of ConnectSystemEntity)
    Implements ICloneable

#Region " インターフェイス"
    '' 連系システムの削除
    Public Sub RemoveBy( _
        ByVal type As ConnectUnitType, _
        ByVal no As Integer)

        ' r counts removals so far. Each removal shifts later items down by one, so i - r is the
        ' current index of the item that was at position i. Example: in [A,B,C] with A and B
        ' matching, index 0 is read three times.
        Dim r As Integer = 0
        For i As Integer = 0 To Me.Count - 1
            With Me.Item(i - r)
                If .ConnectUnitType = type _
                    AndAlso .No = no Then

                    Me.RemoveAt(i - r)
                    r += 1
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' 指定した室外機に連系している全てのターミナルを削除します。
    ''' </summary>
    ''' <param name="outdoorNo">室外機番号</param>
    ''' <remarks>
    ''' RemoveBy を使用してください
    ''' </remarks>
    <Obsolete("RemoveBy を使用してください。")> _
    Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
        Me.RemoveBy(ConnectUnitType.Outdoor, outdoorNo)

    End Sub

#End Region

#Region " ICloneable インターフェイスの実装 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As ConnectSystemColletion
        Return DirectCast(Me.CloneableClone, ConnectSystemColletion)

    End Function

    Public Function CloneableClone() As Object
        Dim system As New ConnectSystemColletion

        For Each entity As ConnectSystemEntity In Me
            system.Add(entity.Clone)
        Next

        Return system

    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone()

    End Function

#End Region

End Class
