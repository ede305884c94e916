' Wraps each outdoor setting in an OutdoorDetails with the whole settings and the configured
' equipment. For the two separate single-indoor system selections it then calls
' DisconnectNotSuppored, and RemoveNotSupported otherwise. Nothing runs without configured
' equipment.
Namespace Manager.Interchanger
''' <summary>
''' 廃止品型式を選択不可にするための解除を行う機能を提供します。
''' </summary>
Public Class SupportedModelInterchanger : Inherits AbstractInterchanger

#Region "Constructors"

    ''' <summary>
    ''' 新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="baseinterchanger">安全なインターチェンジ実行中である場合に IInterchanger。</param>
    Public Sub New(baseinterchanger As IInterchanger)
        MyBase.New(baseinterchanger)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' 設定履歴の廃止品型式選択可否の解除と修正を行います。
    ''' </summary>
    ''' <param name="settings">インターチェンジ対象の設定オブジェクト。</param>
    Protected Overrides Sub FixParameter(settings As Midarel.Entity.Settings)
        If Not Me.IsConfiguredEquipment(settings) Then
            Return
        End If
        Dim equipment As Midarel.Entity.EquipmentEntity = Me.GetEquipment(settings)

        For Each setting As Midarel.Entity.OutdoorSetting In settings.OutdoorSettings

            Dim outdoor As New Midarel.St.Entity.OutdoorDetails(setting, settings, equipment)
            ' The selection comes from settings, not from the outdoor setting, so every outdoor
            ' unit in one settings object takes the same branch.
            If settings.SystemSetting.SystemSelection = Midarel.SystemSelection.MultiFslowSeparateSingleIndoor OrElse
                settings.SystemSetting.SystemSelection = Midarel.SystemSelection.ReversibleMultiFslowSeparateSingleIndoor Then
                outdoor.DisconnectNotSuppored()
            Else
                outdoor.RemoveNotSupported()
            End If
        Next

    End Sub

#End Region

End Class
End Namespace
