' Renders a whole piping lineage onto the DesignDraw surface; Unit must be set before Draw. Draw
' clears and sizes the canvas from the lineage's grid size, builds one element per indoor, joint,
' FS unit, dummy and connect kind, all sharing one MapRepository and the page-break flag, then
' sends each item to the matching element by type. Outdoor items are drawn by a nested
' OutdoorGraphics on the same surface. A joint legend is added for DXF export and a company logo
' for PDF. The existing view offset is saved and restored, and surface updates are bracketed by
' BeginUpdate and EndUpdate.
Imports System.IO
Imports System.Threading
Imports Midarel.St.Controller
Imports Midarel.St.Graphics.Elements.Annotation

Namespace Graphics
Public Class PipingGraphics
    Inherits AbstractGraphics

    Private _unit As DrawLineageEntity

    Private _indoorElement As Elements.Piping.IndoorElement

    Private _jointElement As Elements.Piping.JointElement

    Private _fsUnitElement As Elements.Piping.FSUnitElement

    Private _dummyElement As Elements.Piping.DummyElement

    Private _connectElement As Elements.Piping.ConnectElement

    Private ReadOnly _allowPageBreak As Boolean

    Public WriteOnly Property Unit() As DrawLineageEntity
        Set(value As DrawLineageEntity)
            _unit = value
        End Set
    End Property

    Public Sub New(designDraw As UI.Forms.Control.Design.DesignDraw, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, allowPageBreak As Boolean)
        MyBase.New(designDraw, settings, equipment)
        ExportType = ExportType.Excel
        _allowPageBreak = allowPageBreak
    End Sub

    Public Overrides Sub Draw()
        Try
            DesignDraw.BeginUpdate()

            Dim viewOffset As PointF = GetViewOffset()

            Dim position As DesignPosition = New DesignPosition()
            ' Reserves extra columns beyond the lineage: 2 for Excel and 5 otherwise, so a lineage
            ' of 10 columns gives 12 for Excel and 15 for PDF or DXF.
            position.MaxColumn = _unit.MaxColumn + If(ExportType = ExportType.Excel, 2, 5)
            position.MaxRow = _unit.MaxRow + 1

            ' Initialize clears the surface before anything is drawn, and InitializeElement must
            ' run before the loop because DrawUnit uses the element fields it sets.
            Initialize(position)
            InitializeElement()

            For Each item As DrawItemEntity In _unit.Items
                DrawUnit(item)
            Next

            If CanDrawJointLegend() Then
                DrawJointLegend()
            End If
            If CanDrawCompanyLogo() Then
                DrawCompanyLogo()
            End If

            FinalizeDesign()
            SetViewOffset(viewOffset)
        Finally
            ' Runs even when an item throws, such as an unknown type, so the surface is never left
            ' in update mode.
            DesignDraw.EndUpdate()
        End Try
    End Sub
    Private Sub Initialize(position As DesignPosition)
        Me.DesignDraw.ObjectRemoveAll()
        Me.DesignDraw.Zoom = 1
        Me.DesignDraw.ScaleMode = UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixels

        Dim maxColumn As Integer = CalculateMaxColumn(position)
        ' The design width is a whole number of grid cells plus one half-width.
        Me.DesignDraw.DesignWidth = maxColumn * Elements.Piping.Constant.GridWidth + Elements.Piping.Constant.HarfWidth
        Me.DesignDraw.DesignHeight = position.MaxRow * Elements.Piping.Constant.GridHeight
        Me.DesignDraw.ShortcutMenu = False
        Me.DesignDraw.ZoomMin = 0.1F
        Me.DesignDraw.ZoomMax = 2.0F
    End Sub
    Private Sub InitializeElement()
        Dim mapRepos As New MapRepository(Settings, Equipment)
        _indoorElement = New Elements.Piping.IndoorElement(Me, mapRepos, _allowPageBreak)
        _jointElement = New Elements.Piping.JointElement(Me, mapRepos, _allowPageBreak)
        _fsUnitElement = New Elements.Piping.FSUnitElement(Me, mapRepos, _allowPageBreak)
        _dummyElement = New Elements.Piping.DummyElement(Me, mapRepos, _allowPageBreak)
        _connectElement = New Elements.Piping.ConnectElement(Me, mapRepos, _allowPageBreak)
    End Sub
    ''' <summary>
    ''' Enforces a minimum width of 18 columns, 21 when the DXF joint legend is drawn, then adds 2
    ''' more for DXF. For example, DXF with 15 columns gives Max(21, 15) + 2 = 23.
    ''' </summary>
    Private Function CalculateMaxColumn(position As DesignPosition) As Integer
        Dim legendColumn As Integer = If(CanDrawJointLegend(), 3, 0)
        Dim miniMizeColumn As Integer = Math.Max(18 + legendColumn, position.MaxColumn)

        If Me.ExportType = ExportType.Dxf Then
            miniMizeColumn += 2
        End If

        Return miniMizeColumn
    End Function

    Private Sub DrawUnit(item As DrawItemEntity)
        Thread.Sleep(1)

        ' Any item type without a case aborts the whole drawing with an exception.
        Select Case item.Type
        Case DataType.Outdoor
            DrawOutdoorUnit(item)
        Case DataType.Indoor
            DrawIndoorUnit(item)
        Case DataType.Joint
            DrawJointUnit(item)
        Case DataType.FSUnit
            DrawFSUnit(item)
        Case DataType.Dummy
            DrawDummyUnit(item)
        Case Else
            Throw New Exception("Unknown ChildType:" & item.Type)
        End Select
    End Sub
    Private Sub DrawOutdoorUnit(item As DrawItemEntity)
        Dim outdoor As Entity.OutdoorDetails = DirectCast(item.DrawUnit, Entity.OutdoorDetails)

        ' The initializer runs after the OutdoorGraphics constructor, so its Excel default is
        ' replaced by this drawing's export type.
        Dim graphics As New OutdoorGraphics(DesignDraw, Settings, Equipment) With {.Outdoor = outdoor, .Item = item, .ExportType = ExportType}
        graphics.Draw()
    End Sub
    Private Sub DrawIndoorUnit(item As DrawItemEntity)

        _indoorElement.Draw(item)
    End Sub
    Private Sub DrawJointUnit(unit As DrawItemEntity)

        _jointElement.Draw(unit)
    End Sub
    Private Sub DrawFSUnit(unit As DrawItemEntity)

        _fsUnitElement.Draw(unit)
    End Sub
    Private Sub DrawDummyUnit(item As DrawItemEntity)

        _dummyElement.Draw(item)
    End Sub
    Private Function CanDrawJointLegend() As Boolean
        Return Me.ExportType = ExportType.Dxf
    End Function
    Private Sub DrawJointLegend()
        Dim drawing As Entity.DrawingEntity = (New Manager.DrawingManager()).GetDrawing()
        ' The legend is built from the current drawing and only this lineage, then drawn
        ' frameless, horizontal, at 75% scale across the full design area.
        Dim element As New Elements.Annotation.JointElement(Me, drawing, New DrawLineageEntity() {_unit})
        element.IsDrawFrame = False
        element.Zoom = 0.75F
        element.Direction = ImageDirection.Horizontal
        Dim roi As New Rectangle(Point.Empty, New Size(Convert.ToInt32(DesignDraw.DesignWidth), Convert.ToInt32(DesignDraw.DesignHeight)))
        element.Draw(roi)
    End Sub
    Private Function CanDrawCompanyLogo() As Boolean
        Return ExportType = ExportType.Pdf
    End Function
    Private Sub DrawCompanyLogo()
        ' The logo file is found relative to the application folder through the "CompanyNameLogo"
        ' app setting.
        Dim logoPath As String = Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), VALRIVIA.Framework.Util.AppUtils.GetAppSetting("CompanyNameLogo"))
        Using reader As New ImageReader(logoPath)
            Dim image As Image = reader.ReadImage()
            ' The logo is drawn at its natural size at (10, 10); the reader is disposed once the
            ' image has been drawn.
            Dim roi As New Rectangle(New Point(10, 10), image.Size)
            DrawUnitImage(image, String.Empty, roi)
        End Using
    End Sub
End Class
End Namespace
