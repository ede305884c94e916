' Builds the list of model logo image paths for the configured outdoor units. GetSource sorts the
' units' types by AnnotationOrder and maps each type to a relative file name through
' GetModelLogoFileName. It drops types that have no logo, removes repeated names and prefixes the
' application path.
Imports Midarel.Entity

Namespace Document.Block

    ''' <summary>
    ''' モデルロゴ関連の処理を定義します。
    ''' </summary>
    Public Module ModelLogo

        ''' <summary>
        ''' The result is a deferred query, evaluated when enumerated. Two outdoor units of the same
        ''' type yield a single path.
        ''' </summary>
        Public Function GetSource(settings As Settings) As IEnumerable(Of String)
            Return settings.OutdoorSettings.Select(Function(o) o.UnitType) _
                .OrderBy(Function(t) t.AnnotationOrder) _
                .Select(Function(t) GetModelLogoFileName(t)) _
                .Where(Function(filename) Not String.IsNullOrEmpty(filename)) _
                .Distinct() _
                .Select(Function(filename) IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), filename))
        End Function

        Private Function GetModelLogoFileName(type As UnitTypes) As String
            Select Case type
                Case UnitTypes.Ami_SmmsE
                    Return "image\smms-e_logo.png"
                Case UnitTypes.Ami_SmmsI
                    Return "image\smms-i_logo.png"
                Case UnitTypes.Ami_ShrmI
                    Return "image\shrm-i_logo.png"
                Case UnitTypes.Ami_ShrmE
                    Return "image\shrm-e_logo.png"
                ' Any other unit type gets an empty name, which the Where in GetSource filters
                ' out, so that type contributes no logo.
                Case Else
                    Return ""
            End Select
        End Function

    End Module

End Namespace
