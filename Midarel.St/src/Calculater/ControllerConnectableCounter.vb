' Computes how many more controllers a system can accept by subtracting the slots already in use
' from a fixed maximum of 10. Calculate pairs the central controller and the relay interface with
' both the management BMS and the network. It counts a pair as used when that pair is countable
' for its system type and the equipment holds a model for it.
Imports Midarel.St.Manager

Namespace Calculater
    ''' <summary>
    ''' 指定されたシステムに対する、制御装置の接続可能台数を算出します。
    ''' </summary>
    Public Class ControllerConnectableCounter
        Private Const MaxConnectableCount As Integer = 10
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 制御装置の接続可能台数を算出します。
        ''' </summary>
        ''' <param name="bmsSystem">管理ＢＭＳの情報です。</param>
        ''' <param name="networkSystem">ネットワークの情報です。</param>
        ''' <returns>制御装置の接続可能台数です。</returns>
        Public Function Calculate(ByVal bmsSystem As BmsType, ByVal networkSystem As BmsType) As Integer
            Dim systems As BmsType() = {bmsSystem, networkSystem}
            Dim devices As DeviceType() = {DeviceType.CentralController, DeviceType.RelayInterface}
            Dim usedCount As Integer = 0
            For Each targetSystem As BmsType In systems
                For Each device As DeviceType In devices
                    If IsCountablePair(targetSystem, device) AndAlso _
                       _equipment.GetSystemModel(targetSystem, device) IsNot Nothing Then
                        usedCount += 1
                    End If
                Next
            Next

            ' At most four pairs exist, so the result lies between 10 and 6. For example, a
            ' MINEOpen BMS with a central controller model, plus a network of an unlisted type
            ' with both devices, gives 10 − 3 = 7. Passing the same system twice counts its pairs
            ' twice.
            Return MaxConnectableCount - usedCount
        End Function

        ''' <summary>
        ''' For the four listed system types only the central controller can use a slot, so a relay
        ''' interface model there is not counted; every other system type counts both devices.
        ''' </summary>
        Private Function IsCountablePair(ByVal targetType As BmsType, ByVal targetDevice As DeviceType) As Boolean
            Select Case targetType.System
                Case SystemTypes.MiNETEX, SystemTypes.MINEOpen, SystemTypes.MINELPWAN, SystemTypes.MINEAiNet
                    Return targetDevice <> DeviceType.RelayInterface
                Case Else
                    Return True
            End Select
        End Function
    End Class
End Namespace
