Namespace Manager.Interchanger
    ''' <summary>
    ''' 旧版のアプリケーション設定を補正します。欠けたオプション設定と言語を補います。
    ''' </summary>
    Public Class ParameterInterchanger

        ''' <summary>
        ''' Fix only fills gaps. An existing OptionEntity or a non-empty Language is kept as it is.
        ''' </summary>
        Public Sub Fix(ByVal parameter As St.Entity.Parameter)
            Dim project As St.Entity.ProjectEntity = parameter.Project
            ' After this line the project's OptionEntity is never Nothing.
            If project.OptionEntity Is Nothing Then project.OptionEntity = New Midarel.Entity.OptionEntity
            If String.IsNullOrEmpty(project.Language) Then project.Language = Preference.Language
        End Sub
    End Class
End Namespace
