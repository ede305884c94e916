' Classifies SystemTypes values into series and selection groups through fixed Select Case lists,
' each returning False for any value not listed. The groups overlap: IsSelectableAsBms accepts
' exactly the union of the touch-screen and compliant series, IsCombinableNetwork exactly the
' BACnet series, and IsSelectableAsNetwork the BACnet series plus COM_CONVERTER, ModbusInterface
' and CM_NET_3G. A value added to one list may need adding to the related ones to keep these
' groupings consistent.
Option Strict On
Imports Midarel.Entity

Public Module SystemTypeExtensions

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsCompliantSeries(ByVal self As SystemTypes) As Boolean

        Select Case self
            Case SystemTypes.PCCARD2, _
                SystemTypes.FreeConnect, _
                SystemTypes.WiFi, _
                SystemTypes.I_LINK
                Return True
            Case Else
                Return False
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsTouchScreenSeries(ByVal self As SystemTypes) As Boolean

        Select Case self
            Case SystemTypes.TouchScreen _
                    , SystemTypes.CS_NET10 _
                    , SystemTypes.HM_A
                Return True
            Case Else
                Return False
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsBACnetSeries(ByVal self As SystemTypes) As Boolean

        ' Used with IsTouchScreenSeries by ControllerSettingCollectionExtensions to decide which
        ' system types a controller collection may take.
        Select Case self
            Case SystemTypes.BACnetCS, _
                SystemTypes.BACnetFree, _
                SystemTypes.BACnetI_LINKGateWay, _
                SystemTypes.BACnetWiFi
                Return True
            Case Else
                Return False
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsSelectableAsBms(ByVal self As SystemTypes) As Boolean

        Select Case self
            ' Same seven values as IsTouchScreenSeries together with IsCompliantSeries.
            Case SystemTypes.TouchScreen _
                    , SystemTypes.CS_NET10 _
                    , SystemTypes.HM_A _
                    , SystemTypes.PCCARD2 _
                    , SystemTypes.FreeConnect _
                    , SystemTypes.WiFi _
                    , SystemTypes.I_LINK

                Return True
            Case Else
                Return False
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsSelectableAsNetwork(ByVal self As SystemTypes) As Boolean

        Select Case self
            ' The four BACnet values also appear in IsCombinableNetwork; the other three are
            ' network choices that IsCombinableNetwork rejects.
            Case SystemTypes.BACnetCS, _
                SystemTypes.BACnetFree, _
                SystemTypes.BACnetWiFi, _
                SystemTypes.BACnetI_LINKGateWay, _
                SystemTypes.COM_CONVERTER, _
                SystemTypes.ModbusInterface, _
                SystemTypes.CM_NET_3G
                Return True
            Case Else
                Return False
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsCombinableNetwork(ByVal self As SystemTypes) As Boolean

        Select Case self
            Case SystemTypes.BACnetCS _
                , SystemTypes.BACnetFree _
                , SystemTypes.BACnetWiFi _
                , SystemTypes.BACnetI_LINKGateWay

                Return True
            Case Else
                Return False
        End Select

    End Function

End Module
