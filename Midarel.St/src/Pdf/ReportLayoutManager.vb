' Builds a multi-page report from a stored layout, paints images, lines and text onto its canvas,
' and writes the result out as PDF. Load reads the layout entries. Each CreatePage call runs every
' entry through a builder chosen by the entry's type. It hands that builder the latest section,
' segment, site, table, row and cell as possible parents, and stores the builder's new element as
' the latest of its kind. The drawing methods paint on the last canvas any page produced, and
' Publish writes all pages built so far.
Imports System.Drawing.Drawing2D
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Infragistics.Documents.Reports

Imports IG = Infragistics.Documents.Reports
Imports IGF = Infragistics.Documents.Reports.Graphics


Namespace Pdf
Public Class ReportLayoutManager

    ''' <summary>
    ''' Stays Nothing until Load runs, so CreatePage needs Load first; its entries are walked in
    ''' order on every page.
    ''' </summary>
    Private _collection As LayoutCollection

    Private _report As IG.Report.Report
    ''' <summary>
    ''' Latest element of each kind, passed to builders as their parents; these carry over between
    ''' pages until a newer element of the same kind replaces them.
    ''' </summary>
    Private _site As IG.Report.ISite
    Private _section As IG.Report.Section.ISection
    Private _segment As IG.Report.Segment.ISegment
    Private _canvas As IG.Report.ICanvas
    Private _image As IG.Report.IImage
    Private _shape As IG.Report.Shapes.IShapes
    Private _table As IG.Report.Table.ITable
    Private _row As IG.Report.Table.ITableRow
    Private _cell As IG.Report.Table.ITableCell

    ''' <summary>
    ''' A new empty dictionary for each page, shared with every builder; site text actions look
    ''' their values up in it.
    ''' </summary>
    Private _values As Dictionary(Of String, Object)

    ''' <summary>
    ''' Keeps one font per point size and one brush per colour for the life of the report.
    ''' </summary>
    Private _fontCache As New Dictionary(Of Single, IGF.Font)
    Private _brushCache As New Dictionary(Of System.Drawing.Color, IGF.SolidColorBrush)

    Public Sub New()
        _report = New IG.Report.Report
    End Sub

    Public Sub Load()

        Dim pdfMgr As New PdfLayoutManager
        _collection = pdfMgr.Read

    End Sub

    Public Sub Publish(ByVal filePath As String)

        _report.Publish(filePath, Report.FileFormat.Pdf)

    End Sub

    Public Sub CreatePage(ByVal image As Image)
        CreatePage(image, False)
    End Sub

    Public Sub CreatePage(ByVal image As Image, ByVal isFixSize As Boolean)

        _values = New Dictionary(Of String, Object)

        Dim factory As New ElementBuilderFactory
        ' A builder reads its parent from fields set by earlier entries, so each parent entry must
        ' come before its children.
        For Each layout As LayoutEntity In _collection
            Dim entityFactory As AbstractElementBuilder = factory.CreateElementBuilder(layout.Type)

            entityFactory.Report = _report
            entityFactory.Section = _section
            entityFactory.Segment = _segment
            entityFactory.Site = _site
            entityFactory.Table = _table
            entityFactory.Row = _row
            entityFactory.Cell = _cell
            entityFactory.Values = _values

            '  エンティティ生成.
            entityFactory.Create(layout)

            '  ローカルインスタンスへ取込.
            SetElement(entityFactory)
        Next

        '  図形を描画.
        If (Not image Is Nothing) AndAlso (Not _canvas Is Nothing) Then

            ' Drawing needs a canvas, from this page or an earlier one; isFixSize resizes the page
            ' and canvas to the image's pixel size and also needs a section to exist.
            If isFixSize Then
                _section.PageSize = New IG.Report.PageSize(image.Width, image.Height)
                _canvas.Width = New IG.Report.FixedWidth(image.Width)
                _canvas.Height = New IG.Report.FixedHeight(image.Height)
            End If

            DrawImage(image)

        End If

    End Sub

    Public Sub SetReportInformation(ByVal title As String, ByVal author As String, ByVal creator As String, ByVal copyright As String)
        _report.Info.Title = title
        _report.Info.Author = author
        _report.Info.Creator = creator
        _report.Info.Copyright = copyright
    End Sub

    Private Sub SetElement(builder As AbstractElementBuilder)

        ' The first matching check wins, so this order decides where an element implementing
        ' several interfaces is stored; Nothing and any other type are ignored.
        Dim element As Object = builder.GetElement()

        If TypeOf element Is IG.Report.Report Then
            ' The report made in New is kept, so earlier pages and report information stay.
        ElseIf TypeOf element Is IG.Report.ISite Then
            _site = CType(element, IG.Report.ISite)
        ElseIf TypeOf element Is IG.Report.Section.ISection Then
            _section = CType(element, IG.Report.Section.ISection)
        ElseIf TypeOf element Is IG.Report.Segment.ISegment Then
            _segment = CType(element, IG.Report.Segment.ISegment)
        ElseIf TypeOf element Is IG.Report.ICanvas Then
            _canvas = CType(element, IG.Report.ICanvas)
        ElseIf TypeOf element Is IG.Report.IImage Then
            _image = CType(element, IG.Report.IImage)
        ElseIf TypeOf element Is IG.Report.Shapes.IShapes Then
            _shape = CType(element, IG.Report.Shapes.IShapes)
        ElseIf TypeOf element Is IG.Report.Table.ITable Then
            _table = CType(element, IG.Report.Table.ITable)
        ElseIf TypeOf element Is IG.Report.Table.ITableRow Then
            _row = CType(element, IG.Report.Table.ITableRow)
        ElseIf TypeOf element Is IG.Report.Table.ITableCell Then
            _cell = CType(element, IG.Report.Table.ITableCell)
        End If

    End Sub

    Private Sub DrawImage(image As Image)

        Dim reportImage As New IGF.Image(image)
        Dim width As Single = image.Width
        Dim height As Single = image.Height

        _canvas.DrawImage(reportImage, _canvas.Paddings.Left, _canvas.Paddings.Top, width, height)

    End Sub

    Public Sub DrawLine(ByVal x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, size As Single)
        DrawLine(x1, y1, x2, y2, size, DashStyle.Solid, Color.Black)
    End Sub

    Public Sub DrawLine(ByVal x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, size As Single, style As Integer, color As Color)

        ' The pen stays on the canvas for later drawing, and the style integer is cast straight to
        ' the report dash enum with no mapping of its own.
        _canvas.Pen = New IGF.Pen(New IGF.Color(color))
        _canvas.Pen.Style = CType(CType(style, Byte), IGF.DashStyle)
        _canvas.Pen.Width = size

        _canvas.DrawLine(x1, y1, x2, y2)

    End Sub

    Public Sub DrawText(ByVal value As String, ByVal x As Integer, y As Integer, size As Single, angle As Single, foreColor As Color)

        If String.IsNullOrEmpty(value) = False Then

            Dim normalizedValue As String = value
            If normalizedValue.Contains(vbCr) Then
                normalizedValue = value.Replace(vbCr, "")
            End If
            ' A size of 0 takes the canvas's current font size; the font used is then one point
            ' larger, so size 10 draws at 11 points.
            If size = 0 Then size = _canvas.Font.Size

            _canvas.Font = GetUseFont(size + 1)
            _canvas.Brush = GetUseBrush(foreColor)
            ' Line i is drawn i font heights below y, measured with the font just set; carriage
            ' returns are removed first, and empty lines are skipped but still counted, so "A" +
            ' CRLF + CRLF + "B" puts B two heights below A.
            Dim lines As String() = normalizedValue.Split(ControlChars.Lf)
            For i As Integer = 0 To lines.Length - 1
                Dim line As String = lines(i)

                If String.IsNullOrEmpty(line) Then Continue For
                Dim drawX As Single = x
                Dim drawY As Single = y + (i * _canvas.FontMetrics.Height)

                If angle <> 0 Then
                    DrawRotatedText(line, drawX, drawY, angle)
                Else
                    DrawHorizontalText(line, drawX, drawY)
                End If
            Next

        End If

    End Sub

    Private Sub DrawRotatedText(value As String, drawX As Single, drawY As Single, angle As Single)

        ' State is saved and restored so the translate and rotate do not affect later drawing; the
        ' pivot is half the first character's width and half the line height, and the string is
        ' drawn offset back by that pivot.
        _canvas.SaveState()

        Dim center As New PointF(_canvas.GetCharWidth(value.Chars(0)) / 2.0F, _canvas.FontMetrics.Height / 2.0F)
        _canvas.Translate(drawX, drawY)
        _canvas.Rotate(center.X, center.Y, -angle)
        _canvas.DrawString(-center.X, -center.Y, value)
        _canvas.RestoreState()

    End Sub

    Private Sub DrawHorizontalText(value As String, drawX As Single, drawY As Single)
        _canvas.DrawString(drawX, drawY, value)
    End Sub

    Private Function GetUseFont(size As Single) As IGF.Font

        Dim font As IGF.Font = Nothing

        ' Keyed by size only and named after the canvas font at first use, so a later change of
        ' the canvas font name is not picked up for a size already cached.
        If _fontCache.TryGetValue(size, font) = False Then

            font = New IGF.Font(_canvas.Font.Name, size)
            font.Preferences.Subset = True
            _fontCache.Add(size, font)

        End If

        Return font

    End Function

    Private Function GetUseBrush(foreColor As Color) As IGF.SolidColorBrush

        Dim brush As IGF.SolidColorBrush = Nothing

        ' Color equality also compares whether a colour is named, so Color.Red and an equal
        ' FromArgb colour make two separate entries.
        If _brushCache.TryGetValue(foreColor, brush) = False Then
            brush = New IGF.SolidColorBrush(New IGF.Color(foreColor))
            _brushCache.Add(foreColor, brush)
        End If

        Return brush

    End Function

    '''<summary>
    '''作図レイヤーの罫線スタイル0～4をReportのPen.DashStyleの列挙値へ変換します.
    '''</summary>
    Public Shared Function ToReportDashStyle(ByVal lineStyle As Integer) As Integer

        ' 0 and 1 pass through, 3 becomes 2, 4 becomes 3 and 2 becomes 4, so Dot (3) gives 2; any
        ' other code, such as 7, gives 0.
        Select Case lineStyle
            Case 0 'Solid
                Return 0
            Case 1 'Dash
                Return 1
            Case 3 'Dot
                Return 2
            Case 4 'DashDot
                Return 3
            Case 2 'DashDotDot
                Return 4
            Case Else
                Return 0
        End Select

    End Function

End Class
End Namespace
