' Looks up a manual entry by document number and manual name from an XML file whose path is set in
' the app settings. The single instance is created on the first Instance call. The document
' collection is read on the first GetManual call, kept in a shared field, and reused by later
' calls.
Imports System.IO
Imports VALRIVIA.Framework.Util.AppUtils
Imports VALRIVIA.Framework.Serialization

Imports E = Midarel.St.Entity

Namespace Manager
    Public Class ManualManager
        Private Shared _instance As ManualManager
        Private Shared _collection As E.DocumentCollection

        Private Sub New()
            'シングルトン化のため
        End Sub

        ''' <summary>
        ''' 読み込み済みのManualManagerを返します。
        ''' </summary>
        Public Shared Function Instance() As ManualManager
            If _instance Is Nothing Then
                _instance = New ManualManager
            End If
            Return _instance
        End Function

        Public Function GetManual(ByVal no As Integer, ByVal name As String) As E.ManualEntity

            If _collection Is Nothing Then
                Dim path As String = System.IO.Path.Combine(GetAppPath, GetAppSetting("Manual"))
                Dim ser As New XmlFileSerializer(Of E.DocumentCollection)
                _collection = ser.Deserialize(path)
            End If

            Dim docEntity As New E.DocumentEntity
            docEntity.No = no
            ' BinarySearch needs the documents in ascending No order as they come from the file; a
            ' negative index means no document has that number.
            Dim index As Integer = _collection.BinarySearch(docEntity)
            If index < 0 Then Return Nothing

            docEntity = _collection.Item(index)
            ' Sorts the cached document's manuals by name in place so the search below works; the
            ' new order stays in the shared collection.
            docEntity.Items.Sort()

            Dim maEntity As New E.ManualEntity
            maEntity.Name = name
            ' The probe carries only the name, which is all that ManualEntity.CompareTo compares.
            index = docEntity.Items.BinarySearch(maEntity)
            If index < 0 Then Return Nothing

            Return docEntity.Items.Item(index)
        End Function

        Public Sub Write()

            Dim erasedIndexes As New E.ManualCollection
            Dim nn1 As New E.ManualEntity
            erasedIndexes.Add(nn1)

            Dim ser As New XmlFileSerializer(Of E.ManualCollection)
            ser.Serialize("C:\test.xml", erasedIndexes)
        End Sub

    End Class
End Namespace
