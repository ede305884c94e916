' Base for BMS system diagram elements. GetSystemModel asks a SystemModelSelector for the minimum
' configuration of a BMS type and device type and takes the first model, giving Nothing when the
' selector returns none.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Graphics.Elements.BmsSystem

    Public MustInherit Class BmsSystemElement
        Inherits AbstractElement

        Public Sub New(ByVal baseGraphics As IDesignGraphics)
            MyBase.New(baseGraphics)
        End Sub

        Protected Function GetSystemModel(ByVal bmsType As BmsType, ByVal deviceType As DeviceType) As SystemModel
            Dim selector As New Selector.SystemModelSelector(Settings, Equipment)
            Dim models As IList(Of SystemModel) = selector.SelectMinimumConfiguration(bmsType, deviceType)
            If (models.Count <= 0) Then
                Return Nothing
            End If

            Return models(0)
        End Function
    End Class
End Namespace
