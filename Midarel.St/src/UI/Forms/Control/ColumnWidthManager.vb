' Loads and saves the column-width collection as an XML file, by default one named after the entry
' assembly's location.
Imports System.IO
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace UI.Forms.Control
    Public Class ColumnWidthManager

        Public Sub New()
        End Sub

        Public Function Read() As ColumnWidthCollection
            Return Read(GetDefaultPath())
        End Function

        Public Function Read(path As String) As ColumnWidthCollection
            Dim sd As New XmlFileSerializer(Of ColumnWidthCollection)()
            ' When the deserializer returns Nothing, an empty collection is returned instead. A
            ' loaded collection is sorted so that GetEntity's binary search can find entries.
            Dim data As ColumnWidthCollection = sd.Deserialize(path)
            If Not data Is Nothing Then
                data.Sort()
                Return data
            Else
                Return New ColumnWidthCollection()
            End If
        End Function

        Public Sub Write(data As ColumnWidthCollection)
            Write(GetDefaultPath(), data)
        End Sub

        Public Sub Write(path As String, data As ColumnWidthCollection)
            Dim sd As New XmlFileSerializer(Of ColumnWidthCollection)()
            sd.Serialize(path, data)
        End Sub

        Public Function GetDefaultPath() As String
            ' The file name is the assembly location with ".columnwidth" appended, so app.exe
            ' becomes app.exe.columnwidth.
            Return Path.Combine(AppUtils.GetAppPath(), String.Format("{0}.columnwidth", AppUtils.GetEntryAssembly().Location))
        End Function

    End Class
End Namespace
