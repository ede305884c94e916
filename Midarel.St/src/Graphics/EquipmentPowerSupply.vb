Namespace Entity
    ''' <summary>
    ''' 機器一覧に出す電源の表記 (相と周波数、例 "3N~ 50Hz") を機器情報から作ります。
    ''' </summary>
    Public Class EquipmentPowerSupply

        ''' <summary>
        ''' Both public methods format through this equipment, so the frequency in every result
        ''' comes from here and not from the capacity passed in.
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(ByVal equipment As Midarel.Entity.EquipmentEntity)
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 室外機の電源表記を返します。三相は "3N~"、単相は "1~" です。容量が不明なら空文字を返します。
        ''' </summary>
        Public Function GetOutdoorPowerSupply(ByVal capacity As Midarel.Entity.OutdoorCapacity) As String
            ' A missing capacity gives an empty string, so no frequency is shown either.
            If capacity Is Nothing Then Return String.Empty
            Select Case capacity.PhaseSystem
                ' ThreeToOne is written the same as ThreePhase.
                Case Midarel.PhaseSystem.ThreePhase, Midarel.PhaseSystem.ThreeToOne
                    Return Format("3N~")
                Case Midarel.PhaseSystem.SinglePhase
                    Return Format("1~")
                ' Any other phase system gives an empty string rather than a frequency with no
                ' phase.
                Case Else
                    Return String.Empty
            End Select
        End Function

        ''' <summary>
        ''' 室内機 (単相) の電源表記を返します。
        ''' </summary>
        Public Function GetIndoorPowerSupply() As String
            Return Format("1~")
        End Function

        Private Function Format(ByVal phase As String) As String
            ' For example, phase "1~" with a frequency of 60 gives "1~ 60Hz".
            Return String.Format("{0} {1}Hz", phase, _equipment.Frequency)
        End Function
    End Class
End Namespace
