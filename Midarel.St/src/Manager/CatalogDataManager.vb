' Reads catalog specification data for indoor or outdoor units from an XML file whose name comes
' from app settings, and answers specification queries against it. The constructor only picks the
' settings key. The file is deserialized on the first GetSpecification call and kept on this
' instance, so each new instance reads it once more.
Imports System.IO

Imports Midarel.St.Entity
Imports Midarel.St.Util
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class CatalogDataManager

    Private ReadOnly _catalogKey As String

    ''' <summary>
    ''' Stays Nothing until the first lookup, and belongs to this instance rather than being shared.
    ''' </summary>
    Private _collection As CatalogDataCollection

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="catalogType"></param>
    Public Sub New(catalogType As CatalogType)
        Select Case catalogType
            Case CatalogType.Indoor
                _catalogKey = "IndoorCatalogData"
            Case CatalogType.Outdoor
                _catalogKey = "OutdoorCatalogData"
        End Select
    End Sub

    Private Function GetCollection() As CatalogDataCollection
        If _collection Is Nothing Then
            Dim s As New XmlFileSerializer(Of CatalogDataCollection)()
            _collection = s.Deserialize(GetDefaultPath())

        End If
        Return _collection
    End Function

    Public Function GetSpecification(ByVal condition As AbstractCatalogCondition) As String
        Return GetCollection().GetSpecification(condition)
    End Function

    ''' <summary>
    ''' Readのデフォルトファイルパスを返す
    ''' </summary>
    ''' <returns>Readのデフォルトファイルパス</returns>
    Private Function GetDefaultPath() As String
        Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting(_catalogKey))
    End Function
End Class
End Namespace
