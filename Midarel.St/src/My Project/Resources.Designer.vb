' Typed access to the strings of Resources.resx.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Midarel.St.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SubmittalExport_Progress() As String
            Get
                Return ResourceManager.GetString("SubmittalExport_Progress")
            End Get
        End Property

        Friend ReadOnly Property SubmittalImport_Progress() As String
            Get
                Return ResourceManager.GetString("SubmittalImport_Progress")
            End Get
        End Property

    End Module

End Namespace
