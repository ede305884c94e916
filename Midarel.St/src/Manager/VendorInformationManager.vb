' Looks up vendor information by name in the XML file named by the "VendorInformation" setting.
' The collection is loaded on the first lookup and kept for the life of the instance, so later
' file changes are not seen by that instance.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO
Imports Midarel.St.Entity

Namespace Manager
    Public Class VendorInformationManager
        Private _dataSource As VendorInformationCollection
        Public Function GetInformation(vendorName As String) As VendorInformation
            If _dataSource Is Nothing Then
                _dataSource = Read()
            End If
            ' The matching rule, and the result when no vendor matches, are decided by
            ' VendorInformationCollection.GetInformation.
            Return _dataSource.GetInformation(vendorName)
        End Function
        Private Function Read() As VendorInformationCollection
            Dim s As New XmlFileSerializer(Of VendorInformationCollection)
            Dim path As String = GetDefaultPath()
            Return s.Deserialize(path)
        End Function

        Private Function GetDefaultPath() As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("VendorInformation"))
        End Function
    End Class
End Namespace
