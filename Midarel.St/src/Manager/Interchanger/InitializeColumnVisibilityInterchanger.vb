' Replaces the output option's system, indoor and outdoor column visibility lists with those from
' the initial parameters. The public module makes the same reset available outside the
' interchanger chain.
Imports MIDAREL.Entity

Namespace Manager.Interchanger
    Public Class InitializeColumnVisibilityInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            InitializeColumnVisibilityHelper.Initialize(settings.OptionSetting.Output)
        End Sub
    End Class

    Public Module InitializeColumnVisibilityHelper
        ''' <summary>
        ''' Clear followed by AddRange replaces each list rather than merging it. The parameters are
        ''' read once per call.
        ''' </summary>
        Public Sub Initialize(ByVal outputSetting As OutputOptionEntity)
            Dim ptManager As New InitialParameterManager()
            Dim parameter As Entity.Parameter = ptManager.Read()
            outputSetting.SystemColumnVisibilities.Clear()
            outputSetting.SystemColumnVisibilities.AddRange(parameter.Project.OptionEntity.Output.SystemColumnVisibilities)
            outputSetting.IndoorColumnVisibilities.Clear()
            outputSetting.IndoorColumnVisibilities.AddRange(parameter.Project.OptionEntity.Output.IndoorColumnVisibilities)
            outputSetting.OutdoorColumnVisibilities.Clear()
            outputSetting.OutdoorColumnVisibilities.AddRange(parameter.Project.OptionEntity.Output.OutdoorColumnVisibilities)
        End Sub
    End Module
End Namespace
