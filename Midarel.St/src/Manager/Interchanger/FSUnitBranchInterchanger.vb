Imports MIDAREL.Entity
Imports Midarel.St.Extensions

Namespace Manager.Interchanger
    Public Class FSUnitBranchInterchanger : Inherits AbstractInterchanger
        ''' <summary>
        ''' Replacement for a Branch of 0. A negative branch does not match the filter, so it stays
        ''' as it is.
        ''' </summary>
        Private Const DefaultBranch As Integer = 1
        Public Sub New(ByVal baseinterchanger As IInterchanger)
            MyBase.New(baseinterchanger)
        End Sub

        Protected Overrides Sub FixParameter(ByVal settings As Midarel.Entity.Settings)
            ' Branch 0 is treated as unset and becomes 1. Nonzero branches are left unchanged.
            Dim updateFS As IEnumerable(Of FSUnitSetting) = settings.FSUnitSettings.Where(Function(fs) fs.Branch = 0)
            ' Where is deferred, so the filter is applied only when Iterate enumerates the
            ' sequence, not when updateFS is assigned.
            updateFS.Iterate(Sub(fs) fs.Branch = DefaultBranch)
        End Sub
    End Class
End Namespace
