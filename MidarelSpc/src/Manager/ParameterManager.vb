Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports Midarel.Spc.Entity

Namespace Manager
    ''' <summary>
    ''' Gathers the master data of the calculation: constants ("SPC_Constant"), countries and
    ''' cities, and the rated values of the models ("SPC_Model").
    ''' </summary>
    Public Class ParameterManager

        ''' <summary>
        ''' With withRecords the countries come from "SPC_Country" with every hourly record;
        ''' otherwise from "SPC_CountryName", names only. Others is left for the caller to fill.
        ''' </summary>
        Public Function Read(ByVal withRecords As Boolean) As Parameter
            Dim result As New Parameter
            result.Constant = New XmlFileSerializer(Of ConstantEntity)().Deserialize(GetPath("SPC_Constant"))
            result.Countries = New CountryInformationManager().Read(GetPath(If(withRecords, "SPC_Country", "SPC_CountryName")))
            result.Models = New ModelManager().Read(GetPath("SPC_Model"))
            Return result
        End Function

        Private Function GetPath(ByVal settingName As String) As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting(settingName))
        End Function

    End Class
End Namespace
