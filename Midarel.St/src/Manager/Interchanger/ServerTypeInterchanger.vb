' Sets a default network server only when none is chosen (NetworkServer is 0) and the network
' system is AS__NET_Standard. Which server type is chosen depends on whether Customer equals
' "NorthAmerica".
Namespace Manager.Interchanger
Public Class ServerTypeInterchanger : Inherits AbstractInterchanger

#Region "Constructors"

    Public Sub New(baseinterchanger As IInterchanger)
        MyBase.New(baseinterchanger)
    End Sub

#End Region

#Region "Methods"

    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        If settings.CentralControllerSetting.NetworkServer <> 0 Then
            '処理なし.
            Return
        End If

        Dim selectedNetworkSystem As Midarel.SystemTypes = settings.CentralControllerSetting.NetworkSystem
        ' With any other network system, NetworkServer stays at 0.
        If selectedNetworkSystem = Midarel.SystemTypes.AS__NET_Standard Then
            settings.CentralControllerSetting.NetworkServer =
                If(settings.Customer = "NorthAmerica", Midarel.ServerTypes.Dell_Standard, Midarel.ServerTypes.NEXTPAC)
        End If
    End Sub

#End Region

End Class
End Namespace
