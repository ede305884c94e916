' Removes wiring held in the settings: an outdoor unit's indoor connections and unit connections,
' and optionally the central controller wiring for its wiring system.
' Disconnect(includeController) applies the per-unit Disconnect to every outdoor setting.
Namespace Controller
    Public Class SettingDisconnector
        Private _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            _settings = settings
        End Sub

        ''' <summary>
        ''' すべての配線を解除します。
        ''' </summary>
        Public Sub Disconnect(includeController As Boolean)
            For Each setting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                ' Built without an equipment entity; only the disconnection members of
                ' OutdoorDetails are used here.
                Dim detail As New Entity.OutdoorDetails(setting, _settings, Nothing)
                Disconnect(detail, includeController)
            Next
        End Sub

        ''' <summary>
        ''' 指定された室外機.配線を解除します。
        ''' </summary>
        Public Sub Disconnect(detail As Entity.OutdoorDetails, includeController As Boolean)
            ' Indoor units are unwired first, then connected units, and the controller last, keyed
            ' by the unit's WiringSystem.
            DisconnectIndoor(detail)
            DisconnectUnit(detail)

            If includeController Then
                DisconnectController(detail.WiringSystem)
            End If
        End Sub

        Private Sub DisconnectIndoor(detail As Entity.OutdoorDetails)
            ' Rough-search and import-setting modes unwire indoor units one number at a time.
            ' Every other mode clears them in a single RemoveConnectedIndoor call.
            If (_settings.SystemSetting.SystemSelection = SystemSelection.Series_RoughSearchScreen) OrElse _
                (_settings.SystemSetting.SystemSelection = SystemSelection.Series_ImportSetting) Then

                ' インポート設定ならば、個別に配線解除
                ' ToDistinctCollectionを使わないのは、InternalSetting.ConstBuildingNameを含む室内機の所属室外機が重複しているとき、
                ' 系統選択画面で系統ごとに配線を退避するようになっていて、室外機に対して複数の室内機が配線されている(重複している)状態で
                ' フィルタ設定ボタンをクリックしたときに、配線解除前に配線退避してしまう(フィルタされた同一室外機をもつ室内機が複数あれば、
                ' 配線解除回数分配線退避する)ため、重複したまま配線されることになる
                Dim indoorNoCollection As New List(Of Integer)(detail.ConnectedIndoorNo)
                ' Iterates the copy of ConnectedIndoorNo made just before, so the loop never
                ' enumerates that collection while DisconnectIndoor runs.
                For Each indoorNo As Integer In indoorNoCollection
                    detail.DisconnectIndoor(indoorNo)
                Next
            Else
                detail.RemoveConnectedIndoor()
            End If
        End Sub

        Private Sub DisconnectUnit(detail As Entity.OutdoorDetails)
            detail.RemoveConnectedUnit()
        End Sub

        Private Sub DisconnectController(wiringSystem As String)
            _settings.CentralControllerSetting.Disconnect(wiringSystem)
        End Sub
    End Class
End Namespace
