' Recomputes selected capacities for outdoor units, either for every outdoor setting or for the
' one with a given number. Each setting is wrapped in an OutdoorDetails together with the shared
' settings and equipment. For each outdoor unit, its connected indoor units with CapacityAuto set
' are updated before the unit itself.
Namespace Controller
    Public Class CapacityUpdater
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 標準能力選定はOFFであるが、想定される能力が適正能力の最も近い値と異なる機器を更新します。
        ''' </summary>
        Public Sub Update()
            For Each outdoorSetting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                Dim detail As New Entity.OutdoorDetails(outdoorSetting, _settings, _equipment)
                Update(detail)
            Next
        End Sub

        ''' <summary>
        ''' 標準能力選定はOFFであるが、想定される能力が適正能力の最も近い値と異なる機器を更新します。
        ''' </summary>
        Public Sub Update(outdoorNo As Integer)
            Dim setting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
            Dim detail As New Entity.OutdoorDetails(setting, _settings, _equipment)

            Update(detail)
        End Sub

        Private Sub Update(outdoorDetails As Entity.OutdoorDetails)
            ' 室外機側の能力変更に伴う所属室内機の更新が必要な場合、先に行う (室外機自身の選択容量算出結果に必要なため)
            For Each detail As Entity.IndoorDetails In outdoorDetails.ConnectedIndoorDetails
                ' Indoor units without CapacityAuto keep their current selected capacity.
                If detail.CapacityAuto Then
                    detail.UpdateSelectedCapacity()
                End If
            Next

            outdoorDetails.UpdateSelectedCapacity()
        End Sub
    End Class
End Namespace
