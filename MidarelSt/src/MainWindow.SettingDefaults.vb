' Applies default design conditions to a settings object and then runs a fixer over it, with both
' steps using equipment looked up by the settings' frequency and customer.
Imports Midarel.St.Entity
Imports Midarel.St.Sheets

Partial Public Class MainWindow
    Inherits BaseWindow

#Region "处理默认参数"
    Private Sub PrepareSetting(ByVal settings As Midarel.Entity.Settings, ByVal overall As Boolean)
        If String.IsNullOrEmpty(settings.ProductName) Then
            settings.UpdateVersion()
        End If

        Dim equipment = Me.GetEquipment(settings.Frequency, settings.Customer)
        ' Project-wide option data is passed only when overall is True; otherwise Nothing is
        ' passed.
        Dim options = If(overall, Me.Parameter.Project.OptionEntity, Nothing)
        settings.SetDesignCondition(Me.Parameter.GetOptionSettingOrDefault(settings.OptionSetting.Guid), equipment, False, options)
        ' Fixing runs after the design conditions are set, so it works on the updated settings.
        Me.FixSettings(settings)
    End Sub

    Private Sub FixSettings(ByVal settings As Midarel.Entity.Settings)
        Dim equipment = Me.GetEquipment(settings.Frequency, settings.Customer)
        Dim fixer As New Manager.SettingFixer
        fixer.Fix(settings, equipment, Me.Parameter)
    End Sub

#End Region
End Class
