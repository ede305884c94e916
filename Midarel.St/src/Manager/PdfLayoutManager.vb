Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Util

Namespace Manager
    ''' <summary>
    ''' Loads and saves the layout collection as XML at the localized "PDFTemplate" path, so both
    ''' methods work on one file per language.
    ''' </summary>
    Public Class PdfLayoutManager
        Public Function Read() As Entity.LayoutCollection
            ' Layout templates come from the localized "PDFTemplate" path.
            Dim filePath As String = LocalizeUtil.GetLocalizedPath("PDFTemplate")
            Dim s As New XmlFileSerializer(Of Entity.LayoutCollection)
            Dim layout As Entity.LayoutCollection = s.Deserialize(filePath)
            ' A Nothing result becomes an exception, so callers never receive Nothing.
            If layout Is Nothing Then
                Throw New System.Exception("Layout is nothing.")
            End If
            Return layout
        End Function

        Public Sub Write(collection As Entity.LayoutCollection)
            ' This is the same path that Read uses, so saving overwrites the template that later
            ' Read calls load for the current language.
            Dim filePath As String = LocalizeUtil.GetLocalizedPath("PDFTemplate")
            Dim s As New XmlFileSerializer(Of Entity.LayoutCollection)
            s.Serialize(filePath, collection)
        End Sub
    End Class
End Namespace
