Imports VALRIVIA.Framework.Collections

''' <summary>
''' 集中コントローラの設定のコレクションです。
''' </summary>
Public Class ControllerSettingCollection
    Inherits GenericCollection(Of ControllerSettingEntity)

    ''' <summary>指定したNo.のコントローラを取得します。無い場合は Nothing です。</summary>
    Public Function GetEntity(ByVal no As Integer) As ControllerSettingEntity
        Return Me.FirstOrDefault(Function(c) c.No = no)
    End Function

    ''' <summary>指定した室外機と連系している最初のコントローラを取得します。無い場合は Nothing です。</summary>
    Public Function GetOutdoorConnectedEntity(ByVal outdoorNo As Integer) As ControllerSettingEntity
        Return Me.FirstOrDefault(Function(c) c.IsConnected(outdoorNo))
    End Function

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As ControllerSettingCollection
        Return DirectCast(Me.CloneableClone(), ControllerSettingCollection)
    End Function

End Class
