' Corrects loaded settings according to the software version that created them. The version is
' parsed from ProductName and mapped to parameter names. If any names come back, an interchanger
' built from them, the equipment and the parameter applies its fixes.
Imports Midarel.Entity
Imports Midarel.St.Manager.Interchanger
Imports Midarel.St.Entity

Namespace Manager

''' <summary>
''' 設定補正を行います
''' </summary>
Public Class SettingFixer

    ''' <summary>
    ''' 設定の補正を行います
    ''' </summary>
    Public Sub Fix(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal parameter As Parameter)
        Dim params As IEnumerable(Of String) = Me.GetFixParameter(settings)
        If params.Any Then
            Dim factory As New InterchangerFactory()
            Dim interchanger As IInterchanger = factory.Create(params, equipment, parameter)
            interchanger.Fix(settings)
        End If

    End Sub

    Private Function GetFixParameter(ByVal settings As Settings) As IEnumerable(Of String)
        Dim version As String = Me.GetCreatedSoftwareVersion(settings)
        Dim manager As New VersionMappingManager()
        Return manager.GetParameter(version)
    End Function

    Private Function GetCreatedSoftwareVersion(ByVal settings As Settings) As String
        ' Takes the text after the last space, so "Tool 2.1.0" gives "2.1.0"; with no space,
        ' LastIndexOf gives -1 and the whole name is returned.
        Return settings.ProductName.Substring(settings.ProductName.LastIndexOf(" "c) + 1)
    End Function

End Class

End Namespace
