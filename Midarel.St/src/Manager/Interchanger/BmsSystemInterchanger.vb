Imports Midarel.St.My.Resources
Imports MIDAREL.Entity

Namespace Manager.Interchanger
    ''' <summary>
    ''' Clears the BMS system settings when the saved BMS system is a combination that
    ''' IsInvalidBmsSystemSelected rejects.
    ''' </summary>
    Public Class BmsSystemInterchanger : Inherits AbstractInterchanger

        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            ' Only the BMS system settings are cleared. BmsSystem itself keeps its value.
            If IsInvalidBmsSystemSelected(settings) Then
                settings.CentralControllerSetting.BmsSystemSettings.Clear()
            End If
        End Sub

        ''' <summary>
        ''' True for BacNet_FAN or Modbus with any customer, and for Mod_Bus only when Customer
        ''' equals "NorthAmerica". Mod_Bus with another customer, or any other system, returns
        ''' False, and FixParameter then leaves settings unchanged.
        ''' </summary>
        Private Function IsInvalidBmsSystemSelected(ByVal settings As Settings) As Boolean
            ' TCBBMSCT05HK-Modbus-AC(MD)をSINGLE_PDのBMS方式に選択しても、マルチビジー時にエラーが発生するため
            ' SINGLE_PDで選択できないように修正しました。
            Return (settings.CentralControllerSetting.BmsSystem = SystemTypes.BacNet_FAN) OrElse (settings.CentralControllerSetting.BmsSystem = SystemTypes.Modbus) OrElse _
            (settings.Customer = "NorthAmerica" AndAlso settings.CentralControllerSetting.BmsSystem = SystemTypes.Mod_Bus)
        End Function

    End Class
End Namespace
