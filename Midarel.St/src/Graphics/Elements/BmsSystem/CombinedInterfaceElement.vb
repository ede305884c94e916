' An interface element that takes its target BMS system from the central controller settings. It
' gives Empty when there are no settings, the network type when a network system other than None
' is set, and the BMS type otherwise.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Graphics.Elements.BmsSystem

    Public Class CombinedInterfaceElement
        Inherits BmsSystemElement

        Public Sub New(ByVal baseGraphics As IDesignGraphics)
            MyBase.New(baseGraphics)
        End Sub


        Protected Overrides Function GetTargetBmsSystem() As BmsType
            If (Settings Is Nothing) Then
                Return BmsType.Empty
            End If

            If (Settings.CentralControllerSetting.NetworkSystem <> Midarel.SystemTypes.None) Then
                Return Settings.CentralControllerSetting.GetNetworkType()
            Else
                Return Settings.CentralControllerSetting.GetBmsType()
            End If
        End Function
    End Class
End Namespace
