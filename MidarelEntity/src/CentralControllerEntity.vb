Imports VALRIVIA.Framework

''' <summary>
''' 集中管理 (集中コントローラ・BMS・ネットワーク) の設定です。
''' </summary>
Public Class CentralControllerEntity
    Inherits AbstractEntity
    Implements ICloneable

    ''' <summary>集中管理コントローラの台数</summary>
    Public Property CompliantCount() As Integer

    ''' <summary>集中コントローラの台数</summary>
    Public Property CentralCount() As Integer

    ''' <summary>ON/OFFコントローラの台数</summary>
    Public Property OnOffCount() As Integer

    ''' <summary>集中管理コントローラ</summary>
    Public Property CompliantSettings() As ControllerSettingCollection = New ControllerSettingCollection

    ''' <summary>集中コントローラ</summary>
    Public Property CentralSettings() As ControllerSettingCollection = New ControllerSettingCollection

    ''' <summary>ON/OFFコントローラ</summary>
    Public Property OnOffSettings() As ControllerSettingCollection = New ControllerSettingCollection

    ''' <summary>BMSシステムのコントローラ</summary>
    Public Property BmsSystemSettings() As ControllerSettingCollection = New ControllerSettingCollection

    ''' <summary>BMSシステム</summary>
    Public Property BmsSystem() As SystemTypes = SystemTypes.None

    ''' <summary>BMSサーバー</summary>
    Public Property BmsServer() As ServerTypes = ServerTypes.None

    ''' <summary>BMSグループNo.</summary>
    Public Property BmsGroupNo() As Integer

    ''' <summary>ネットワークシステム</summary>
    Public Property NetworkSystem() As SystemTypes = SystemTypes.None

    ''' <summary>ネットワークサーバー</summary>
    Public Property NetworkServer() As ServerTypes = ServerTypes.None

    ''' <summary>ネットワークグループNo.</summary>
    Public Property NetworkGroupNo() As Integer

    ''' <summary>電力按分の有無</summary>
    Public Property PowerDistribution() As Boolean

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各コントローラの設定も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As CentralControllerEntity
        Dim result As CentralControllerEntity = DirectCast(Me.ShallowClone, CentralControllerEntity)
        result.CompliantSettings = Me.CompliantSettings.Clone()
        result.CentralSettings = Me.CentralSettings.Clone()
        result.OnOffSettings = Me.OnOffSettings.Clone()
        result.BmsSystemSettings = Me.BmsSystemSettings.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

End Class
