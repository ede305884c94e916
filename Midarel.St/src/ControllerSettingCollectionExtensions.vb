' Lookups and counts over controller settings. Each scans every setting's connect systems in
' collection order.
Imports Midarel.Entity

Public Module ControllerSettingCollectionExtensions
    Public Function GetLantaliaLinkNo(ByVal self As ControllerSettingCollection, ByVal outdoorNo As Integer) As Integer
        For Each cs As ControllerSettingEntity In self
            For Each cse As ConnectSystemEntity In cs.ConnectSystemCollection
                ' The first match wins, scanning settings and then their systems. No match returns
                ' Nothing, which is 0 for an Integer.
                If cse.No = outdoorNo Then Return cse.LantaliaLinkNo
            Next
        Next
        Return Nothing
    End Function

    Public Function GetLantaliaLinkControllerSetting(ByVal self As ControllerSettingCollection, ByVal outdoorNo As Integer) As ControllerSettingEntity
        For Each cs As ControllerSettingEntity In self
            For Each cse As ConnectSystemEntity In cs.ConnectSystemCollection
                ' Returns the setting that owns the first system whose No matches, or Nothing if
                ' there is none.
                If cse.No = outdoorNo Then Return cs
            Next
        Next
        Return Nothing
    End Function

    '指定した配線系統に対する設定数を返します。
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetSettingCountInWiringSystem(ByVal self As ControllerSettingCollection, ByVal wiringSystem As String) As Integer
        Dim count As Integer = 0
        For Each setting As ControllerSettingEntity In self
            For Each outdoor As ConnectSystemEntity In setting.ConnectSystemCollection
                If outdoor.LineName = wiringSystem Then
                    count += 1
                    ' Exit For stops after the first matching system, so each setting counts once;
                    ' a setting with two systems on line A and another with one gives 2.
                    Exit For
                End If
            Next
        Next
        Return count
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetConnectedCount(ByVal self As ControllerSettingCollection) As Integer
        Dim result As Integer = 0
        For Each c As ControllerSettingEntity In self
            ' Counts settings with at least one connected system, whatever their number.
            If c.ConnectSystemCollection.Count > 0 Then
                result += 1
            End If
        Next
        Return result
    End Function
End Module
