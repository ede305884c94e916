' Builds Infragistics report elements from the layout list read by PdfLayoutManager and draws
' images, lines and text onto the canvas that this list produces. Load must run first.
' CreateReport then walks the layouts in order, handing each builder the current report, section,
' segment, site, table, row and cell. SetElement stores each built element by type, so later
' layouts nest inside earlier ones. DrawImage, DrawLine and DrawText all use the last stored
' canvas, so they need a prior CreateReport pass that produced one.
Imports System.Drawing
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Segment
Imports Infragistics.Documents.Report.Section
Imports Infragistics.Documents.Report.Table
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.Entity

Namespace Pdf
	Public Class ReportLayoutSolver
		''' <summary>
		''' Context fields hold the most recent element of each kind and, except _report, are not
		''' reset between CreateReport calls.
		''' </summary>
		Private _collection As LayoutCollection
		Private _report As Report
		Private _site As ISite
		Private _section As Section.ISection
		Private _segment As Segment.ISegment
		Private _canvas As ICanvas
		Private _image As IImage
		Private _shape As Shapes.IShapes
		Private _table As ITable
		Private _row As ITableRow
		Private _cell As ITableCell

		''' <summary>
		''' Page counter that callers advance; it is only stored here.
		''' </summary>
		Private _no As Integer

		Public Property No() As Integer
			Get
				Return _no
			End Get
			Set(ByVal value As Integer)
				_no = value
			End Set
		End Property

		Private _settings As Settings
		Public WriteOnly Property Settings() As Settings
			Set(ByVal value As Settings)
				_settings = value
			End Set
		End Property


		''' <summary>
		''' Replaced on each CreateReport call and shared by every builder within that call.
		''' </summary>
		Private _values As Dictionary(Of String, Object)

		Public Sub Load()
			Dim manager As New PdfLayoutManager()
			_collection = manager.Read()
		End Sub

		Public Function CreateReport() As Report
			Return CreateReport(Nothing, Nothing)
		End Function

		Public Function CreateReport(ByVal report As Report, ByVal image As Image) As Report
			_values = New Dictionary(Of String, Object)
			' The caller's report becomes the starting context; with Nothing, _report stays
			' Nothing until a builder returns a Report.
			_report = report
			Dim factory As New ElementBuilderFactory()

			' Collection order matters, since each builder sees only the elements stored by
			' layouts before it.
			For Each layout As LayoutEntity In _collection
				Dim builder As AbstractElementBuilder = factory.CreateElementBuilder(layout.Type)
				builder.Report = _report
				builder.Section = _section
				builder.Segment = _segment
				builder.Site = _site
				builder.Table = _table
				builder.Row = _row
				builder.Cell = _cell
				builder.Values = _values

				builder.Create(layout)
				SetElement(builder)
			Next

			' The image is placed only when a canvas exists, which may be one kept from an earlier
			' call.
			If image IsNot Nothing AndAlso _canvas IsNot Nothing Then
				' Draw Image
				DrawImage(image)
			End If

			Return _report
		End Function

		''' <summary>
		''' The first matching type wins; an element of none of these types changes no context.
		''' </summary>
		Private Sub SetElement(ByVal builder As AbstractElementBuilder)
			Dim item As Object = builder.GetElement()

			If TypeOf item Is Report Then
				_report = DirectCast(item, Report)
			ElseIf TypeOf item Is ISite Then
				_site = DirectCast(item, ISite)
			ElseIf TypeOf item Is Section.ISection Then
				_section = DirectCast(item, Section.ISection)
			ElseIf TypeOf item Is Segment.ISegment Then
				_segment = DirectCast(item, Segment.ISegment)
			ElseIf TypeOf item Is ICanvas Then
				_canvas = DirectCast(item, ICanvas)
			ElseIf TypeOf item Is IImage Then
				_image = DirectCast(item, IImage)
			ElseIf TypeOf item Is Shapes.IShapes Then
				_shape = DirectCast(item, Shapes.IShapes)
			ElseIf TypeOf item Is ITable Then
				_table = DirectCast(item, ITable)
			ElseIf TypeOf item Is ITableRow Then
				_row = DirectCast(item, ITableRow)
			ElseIf TypeOf item Is ITableCell Then
				_cell = DirectCast(item, ITableCell)
			End If
		End Sub

		Private Sub DrawImage(ByVal image As Image)
			Dim drawImage As New Infragistics.Documents.Graphics.Image(image)
			Dim width As Single = image.Width
			Dim height As Single = image.Height

			If TypeOf _canvas.Width Is FixedWidth AndAlso TypeOf _canvas.Height Is FixedHeight Then
				Dim fixWidth As Single = DirectCast(_canvas.Width, FixedWidth).Value
				fixWidth -= (_canvas.Paddings.Left + _canvas.Paddings.Right)
				Dim fixHeight As Single = DirectCast(_canvas.Height, FixedHeight).Value
				fixHeight -= (_canvas.Paddings.Top + _canvas.Paddings.Bottom)
			End If
			' The image is drawn at its own pixel size, offset by the canvas's left and top
			' paddings.
			_canvas.DrawImage(drawImage, _canvas.Paddings.Left, _canvas.Paddings.Top, width, height)
		End Sub

		Public Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal size As Single)
			' Short form: dash style 0 and a black pen.
			DrawLine(x1, y1, x2, y2, size, 0, Color.Black)
		End Sub

		Public Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal size As Single, ByVal style As Integer, ByVal color As Color)
			_canvas.Pen = New Infragistics.Documents.Graphics.Pen(New Infragistics.Documents.Graphics.Color(color))
			' The style number passes through a byte into the dash style enumeration, matching the
			' 0–4 values from PdfGenerator.ToReportDashStyle.
			_canvas.Pen.Style = CType(CByte(style), Infragistics.Documents.Graphics.DashStyle)
			_canvas.Pen.Width = size
			_canvas.DrawLine(x1, y1, x2, y2)
		End Sub

		Public Sub DrawText(ByVal value As String, ByVal x As Integer, ByVal y As Integer, ByVal size As Single)
			' Null or empty text draws nothing and leaves the canvas font and brush unchanged.
			If String.IsNullOrEmpty(value) Then
				Return
			End If

			' A size of 0 keeps the canvas's current font size; the font is recreated with the
			' current font name and set to subset embedding.
			If size = 0 Then
				size = _canvas.Font.Size
			End If
			_canvas.Font = New Infragistics.Documents.Graphics.Font(_canvas.Font.Name, size)
			_canvas.Font.Preferences.Subset = True
			_canvas.Brush = New Infragistics.Documents.Graphics.SolidColorBrush(New Infragistics.Documents.Graphics.Color(Color.Black))
			_canvas.DrawString(x, y, value)
		End Sub
	End Class
End Namespace
