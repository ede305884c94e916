Imports VALRIVIA.Framework

''' <summary>
''' BMSシステムごとの接続条件です。
''' </summary>
Public Class BmsEntity
    Inherits AbstractEntity

    ''' <summary>システム種別</summary>
    Public Property SystemType() As SystemTypes = SystemTypes.None

    ''' <summary>電源の選択可否</summary>
    Public Property IsSelectablePowerSupply() As Boolean

    ''' <summary>加湿器の接続可否</summary>
    Public Property IsConnectableHumidifier() As Boolean

    ''' <summary>ヒーターの接続可否</summary>
    Public Property IsConnectableHeater() As Boolean

    ''' <summary>接続できる室内機の型式</summary>
    Public Property ConnectableIndoorModel() As List(Of ModelTypes) = New List(Of ModelTypes)

End Class
