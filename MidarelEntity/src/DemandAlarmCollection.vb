' Keeps DemandAlarmEntity items, looks one up by its ServerNo, InterfaceNo and ChannelNo key, and
' copies the collection entry by entry through CloneableClone.
Imports VALRIVIA.Framework.Collections

''' <summary>
''' デマンドアラームのコレクション
''' </summary>
''' <remarks></remarks>
Public Class DemandAlarmCollection
    Inherits GenericCollection(Of DemandAlarmEntity)
    Implements ICloneable

#Region " インターフェイス"
    ''' <summary>
    ''' エンティティーの値を取得します。
    ''' </summary>
    ''' <param name="target">取得したい情報と同じ<see cref="DemandAlarmEntity.ServerNo"/>,
    ''' <see cref="DemandAlarmEntity.InterfaceNo"/>,<see cref="DemandAlarmEntity.ChannelNo"/>を持った
    ''' <see cref="DemandAlarmEntity"/></param>
    ''' <returns>ターゲットに該当する<see cref="DemandAlarmEntity"/>が無い場合はNothing</returns>
    ''' <remarks></remarks>
    Public Function GetEntity(ByVal target As DemandAlarmEntity) As DemandAlarmEntity

        ' The search uses DemandAlarmEntity.CompareTo, which orders by ServerNo, then InterfaceNo,
        ' then ChannelNo, and ignores DemandAlarm. A binary search only finds the entry when the
        ' items are kept in that order.
        Dim index As Integer = Me.BinarySearch(target)

        If index > -1 Then
            ' Returns the stored entity, not the target, so the DemandAlarm value is the one held
            ' in the collection.
            Return Me.Item(index)
        End If

        Return Nothing

    End Function

#End Region

#Region " ICloneable インターフェイスの実装 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DemandAlarmCollection
        Return DirectCast(Me.CloneableClone, DemandAlarmCollection)

    End Function

    Protected Function CloneableClone() As Object
        Dim archives As New DemandAlarmCollection

        For Each archive As DemandAlarmEntity In Me
            archives.Add(archive.Clone)
        Next

        Return archives

    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone()

    End Function

#End Region

End Class
