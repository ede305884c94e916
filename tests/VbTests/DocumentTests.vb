Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Midarel.St.Document.Block
Imports Midarel.St.Entity
Imports Midarel.St.Pdf

Public Class DocumentTests

    ''' <summary>
    ''' Lays the project block out on a grid, saves the grid as a PDF and looks for the property
    ''' name in the page content as a literal string shown with the Tj text operator.
    ''' </summary>
    <Fact>
    Public Sub ProjectBlock_WrittenAsPdf_HoldsThePropertyName()
        Dim settings As New Midarel.Entity.Settings()
        settings.SystemSetting.PropertyName = "Tokiwa"

        ' A report sheet whose project block asks for the property name in B2.
        Dim sheet As New SheetLayoutEntity("Report")
        ' The sheet has a single item, a one-cell range in group "Project".
        sheet.Items.Add(New CellFormatEntity("PropertyName") With {.Group = "Project", .Range = "B2:B2"})
        Dim layouts As New SheetLayoutCollection() From {sheet}

        Dim block As New ProjectBlock(Nothing, layouts, New OffsetDictionary(), settings)
        Dim manager As New AdvantageGridManager()
        ' Single fails the test if the block yields no layout or more than one.
        Dim solver As New GridLayoutSolver(manager, block.GetLayout().Single())
        solver.Create()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".pdf")
        ' Finally removes the temporary file even when the assertion fails.
        Try
            manager.Save(path)
            Assert.Contains("(Tokiwa) Tj", ReadPageContents(path))
        Finally
            File.Delete(path)
        End Try
    End Sub

    ''' <summary>The inflated content streams of a PDF file.</summary>
    Private Shared Function ReadPageContents(ByVal path As String) As String
        ' Code page 28591 maps each byte to the character with the same code, so string indexes
        ' equal byte offsets and GetBytes on a substring gives back the file's own bytes.
        Dim latin1 As Encoding = Encoding.GetEncoding(28591)
        Dim text As String = latin1.GetString(File.ReadAllBytes(path))
        Dim result As New StringBuilder()
        Dim start As Integer = text.IndexOf("stream" & vbLf)
        Do While start >= 0
            Dim body As Integer = start + ("stream" & vbLf).Length
            Dim finish As Integer = text.IndexOf("endstream", body)
            ' Skip the two-byte zlib header before the deflate data.
            Dim data As Byte() = latin1.GetBytes(text.Substring(body + 2, finish - body - 2).TrimEnd(ControlChars.Cr, ControlChars.Lf))
            Try
                Using reader As New StreamReader(New DeflateStream(New MemoryStream(data), CompressionMode.Decompress), latin1)
                    result.Append(reader.ReadToEnd())
                End Using
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is InvalidDataException
                ' Not a deflated stream (an image or font file).
            End Try
            ' Searching resumes past the whole endstream keyword, because "endstream" followed by
            ' LF itself contains the "stream" plus LF marker.
            start = text.IndexOf("stream" & vbLf, finish + "endstream".Length)
        Loop
        Return result.ToString()
    End Function
End Class
