' Finds the equipment entry for a frequency and customer in the XML file named by the "Model"
' setting, then changes that entry in place before returning it. Read loads and sorts the
' collection through ReadXml and picks the match. SetLanguageData then copies indoor model names
' from the localized language pack, and SetAppendix attaches capacity appendix data from
' OutdoorCapacityAppendixManager. No state is kept between calls.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports Midarel.Entity
Imports Midarel.St.Extensions
Imports Midarel.St.Util

Namespace Manager
    Public Class EquipmentManager
        ''' <summary>
        ''' 周波数と仕向け先に合う機器情報を返します。言語パックの型式名と能力の付加情報を反映します。
        ''' The file is read on each call, so the names follow the current language. Nothing comes
        ''' back when no entry fits.
        ''' </summary>
        Public Function Read(ByVal frequency As Integer, ByVal customer As String) As EquipmentEntity
            Dim collection As EquipmentCollection = ReadXml()
            If collection Is Nothing Then Return Nothing
            ' The items were sorted in ReadXml, so if several entries share the same frequency and
            ' customer, the one that sorts first is returned.
            Dim entity As EquipmentEntity = collection.Items.FirstOrDefault(Function(e) e.Frequency = frequency AndAlso e.Customer = customer)
            If entity IsNot Nothing Then
                ' Both steps change the entity object itself, so its indoor names and capacity
                ' appendices are already updated when it is returned.
                SetLanguageData(entity)
                SetAppendix(entity)
            End If
            Return entity
        End Function

        Private Function ReadXml() As EquipmentCollection
            Dim path As String = AppUtils.GetAppSetting("Model")
            path = System.IO.Path.Combine(AppUtils.GetAppPath, path)
            Dim s As New XmlFileSerializer(Of EquipmentCollection)
            Dim collection As EquipmentCollection = s.Deserialize(path)
            collection.Items.Sort()
            Return collection
        End Function

        Private Sub SetLanguageData(entity As EquipmentEntity)
            Dim path As String = LocalizeUtil.GetLocalizedPath("ModelLanguagePack")
            Dim s As New XmlFileSerializer(Of EquipmentCollection)
            Dim collection As EquipmentCollection = s.Deserialize(path)
            If collection IsNot Nothing AndAlso collection.Items.Count <> 0 Then
                For Each indoorModel As IndoorModel In entity.Indoor
                    ' Only the first entry of the language pack is consulted, and indoor models
                    ' are matched by No. A model with no counterpart in the pack keeps the name it
                    ' had in the "Model" file.
                    Dim model As IndoorModel = collection.Items(0).GetIndoorModel(indoorModel.No)
                    If model IsNot Nothing Then
                        indoorModel.Name = model.Name
                        indoorModel.ShortName = model.ShortName
                    End If
                Next
            End If
        End Sub

        Private Sub SetAppendix(equipment As EquipmentEntity)
            Dim manager As New OutdoorCapacityAppendixManager
            Dim collection As Entity.OutdoorCapacityAppendixCollection = manager.Read
            If collection IsNot Nothing Then
                ' Every outdoor capacity is paired with each appendix whose CapacityName equals
                ' the capacity's Name. A capacity with several matching appendices gets
                ' SetAppendix once per match, in the order of the appendix collection.
                Dim list = From model In equipment.Outdoor _
                           From capacity In model.Capacity _
                           From appendix In collection _
                           Where capacity.Name = appendix.CapacityName _
                           Select New With {.Capacity = capacity, .Appendix = appendix}
                For Each t In list
                    t.Capacity.SetAppendix(t.Appendix)
                Next
            End If
        End Sub
    End Class
End Namespace
