' Declares the drawing surface for equipment designs, where settings, equipment, image directory
' and image format are read-only context and ExportType is the only settable property. Callers
' draw through overloaded text, line, image and design methods. Each shorter overload drops
' trailing options such as color, width or tags, so the implementer chooses their values. Other
' members measure the page, shift objects, select them by name, toggle hot spots and tag the
' selection.
Imports Midarel.St.Entity

Imports Midarel.St.UI.Forms.Control.Design
Namespace Graphics
    Public Interface IDesignGraphics

        ReadOnly Property Settings As Midarel.Entity.Settings
        ReadOnly Property Equipment As Midarel.Entity.EquipmentEntity
        Property ExportType As ExportType
        ReadOnly Property ImageDirectory As String
        ReadOnly Property ImageFormat As ImageFormat

#Region "文字"

        ''' <summary>
        ''' Simplest text call, with position and font size only. Later overloads add unitKey, two
        ''' group-centering flags, horizontal alignment and key/tag pairs, always in that order.
        ''' </summary>
        Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single)

        ''' <summary>
        ''' keyTagPairs carries string-keyed Object values to attach to the drawn text, the same
        ''' pair shape SetSelectedObjectTag takes.
        ''' </summary>
        Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object)))

        ''' <summary>
        ''' Overloads starting with unitKey tie the text to a unit key and take two independent
        ''' Booleans for horizontal and vertical group centering.
        ''' </summary>
        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean)

        ''' <summary>
        ''' Alignment comes from the DesignDraw.ObjectHAlignments enum, not from a System.Drawing
        ''' type.
        ''' </summary>
        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments)

        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments, ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object)))

        ''' <summary>
        ''' These five colored overloads mirror the five above, with foreColor placed right after
        ''' fontSize.
        ''' </summary>
        Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color)

        Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color, ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object)))

        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean)

        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments)

        Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments, ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object)))

#End Region

        ''' <summary>
        ''' Places an already built Image into imageRect under objectName, the same kind of name
        ''' string AddSelectObject takes.
        ''' </summary>
        Sub DrawUnitImage(ByVal bitmap As Image, ByVal objectName As String, ByVal imageRect As Rectangle)

        ''' <summary>
        ''' Renders a whole DesignEntity collection in one call.
        ''' </summary>
        Sub DrawDesign(ByVal collection As IEnumerable(Of DesignEntity))

        ''' <summary>
        ''' Polylines come in parallel Point and PointF sets with identical options; htmlColor gives
        ''' the color as a string, not a Color.
        ''' </summary>
        Sub DrawLines(ByVal pt As IList(Of Point))
        Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single)
        Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal htmlColor As String)
        ''' <summary>
        ''' stepCount is an extra Integer option and always comes before htmlColor.
        ''' </summary>
        Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal stepCount As Integer)
        Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal stepCount As Integer, ByVal htmlColor As String)
        Sub DrawLines(ByVal pt As IList(Of PointF))
        Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single)
        Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal htmlColor As String)
        Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal stepCount As Integer)
        Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal stepCount As Integer, ByVal htmlColor As String)

        ''' <summary>
        ''' Segment overloads accept Integer or Single coordinates as four numbers or as two points,
        ''' then optional lineWidth and htmlColor in that order.
        ''' </summary>
        Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal lineWidth As Single)
        Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal lineWidth As Single, ByVal htmlColor As String)
        Sub DrawLine(ByVal start As Point, ByVal final As Point)
        Sub DrawLine(ByVal start As Point, ByVal final As Point, ByVal lineWidth As Single)
        Sub DrawLine(ByVal start As Point, ByVal final As Point, ByVal lineWidth As Single, ByVal htmlColor As String)
        Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lineWidth As Single)
        Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lineWidth As Single, ByVal htmlColor As String)
        Sub DrawLine(ByVal start As PointF, ByVal final As PointF)
        Sub DrawLine(ByVal start As PointF, ByVal final As PointF, ByVal lineWidth As Single)
        Sub DrawLine(ByVal start As PointF, ByVal final As PointF, ByVal lineWidth As Single, ByVal htmlColor As String)

        Sub DrawArrowLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)

        Function GetPageSize() As Size
        Sub OffsetObject(ByVal x As Integer, ByVal y As Integer)
        Sub AddSelectObject(ByVal objectName As String)

        ''' <summary>
        ''' key and type are untyped Object values, so each implementer must interpret them; enabled
        ''' is the on/off switch.
        ''' </summary>
        Sub SetHotSpot(ByVal key As Object, ByVal type As Object, ByVal enabled As Boolean)

        Sub SetSelectedObjectTag(ByVal tagList As IEnumerable(Of KeyValuePair(Of String, Object)))

    End Interface
End Namespace
