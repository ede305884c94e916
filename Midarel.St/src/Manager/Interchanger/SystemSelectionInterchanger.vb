Imports MIDAREL.Entity

Namespace Manager.Interchanger
    ''' <summary>
    ''' Changes only SystemSetting.SystemSelection. No other part of settings is read or written.
    ''' </summary>
    Public Class SystemSelectionInterchanger : Inherits AbstractInterchanger
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            ' A saved BaseOutput selection becomes SpacialyTemerature. Other selections are left
            ' unchanged.
            If (settings.SystemSetting.SystemSelection = Midarel.SystemSelection.BaseOutput) Then
                ' Running the fix again changes nothing more, because the value is then no longer
                ' BaseOutput.
                settings.SystemSetting.SystemSelection = Midarel.SystemSelection.SpacialyTemerature
            End If
        End Sub
    End Class
End Namespace
