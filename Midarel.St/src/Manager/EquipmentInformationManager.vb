' Looks up equipment information by frequency and customer in an XML collection whose path comes
' from app settings.
Imports System.IO
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager

    ''' <summary>
    ''' 機器情報の読取をします
    ''' </summary>
    ''' <remarks></remarks>
    Public Class EquipmentInformationManager

        Public Function GetInformation(ByVal frequency As Double, ByVal customer As String) As EquipmentInformation
            ' The file is deserialized on every call with nothing cached, so a changed file is
            ' seen on the next lookup.
            Dim collection As EquipmentInformationCollection = Read()
            Return collection.GetInformation(frequency, customer)
        End Function

        Private Function Read() As EquipmentInformationCollection
            Dim s As New XmlFileSerializer(Of EquipmentInformationCollection)()
            Return s.Deserialize(GetDefaultPath())
        End Function

        ''' <summary>
        ''' Readのデフォルトファイルパスを返す
        ''' </summary>
        ''' <returns>Readのデフォルトファイルパス</returns>
        Private Function GetDefaultPath() As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("EquipmentInformation"))
        End Function

    End Class

End Namespace
