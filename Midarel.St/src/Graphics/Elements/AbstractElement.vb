' An abstract base for design-sketch elements. It implements IDesignGraphics by forwarding each
' interface member, unchanged, to another IDesignGraphics given to the constructor, and exposes
' those members as Protected so subclasses can draw through them. Drawing, page size, offsets,
' selection, hot spots and tags are all handled by that wrapped object, which holds the shared
' state. Settings, Equipment, ImageDirectory and ImageFormat are read from it, and ExportType is
' read from and written to it. The class adds two pieces of its own: working out which BMS entity
' applies from the central-controller settings, and turning a page index into a vertical offset.
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw

Namespace Graphics.Elements

    ''' <summary>
    ''' 单位设计草图元素的基类。
    ''' </summary>
    Public MustInherit Class AbstractElement
        Implements IDesignGraphics

        ''' <summary>
        ''' The one object that every member delegates to. Because state is kept there and not
        ''' copied, an ExportType change or offset made by one element is seen by any other element
        ''' that wraps the same instance.
        ''' </summary>
        Private _baseGraphics As IDesignGraphics
#Region "属性"

        ''' <summary>
        ''' 设计参数。
        ''' </summary>
        Protected ReadOnly Property Settings As Midarel.Entity.Settings Implements IDesignGraphics.Settings
            Get
                ' This may return Nothing. GetTargetBmsSystem checks for that before it reads any
                ' sub-setting.
                Return _baseGraphics.Settings
            End Get
        End Property

        ''' <summary>
        ''' 部件信息。
        ''' </summary>
        Protected ReadOnly Property Equipment As Midarel.Entity.EquipmentEntity Implements IDesignGraphics.Equipment
            Get
                Return _baseGraphics.Equipment
            End Get
        End Property

        ''' <summary>
        ''' 导出的类型。
        ''' </summary>
        Protected Property ExportType As ExportType Implements IDesignGraphics.ExportType
            Get
                ' Nothing is cached here, so each read shows the wrapped object's current value.
                Return _baseGraphics.ExportType
            End Get
            Set(value As ExportType)
                ' The write goes to the wrapped object, so it changes the export type for
                ' everything that shares that base, not just this element.
                _baseGraphics.ExportType = value
            End Set
        End Property

        ''' <summary>
        ''' A pass-through, like ImageFormat below. The element keeps no path or format of its own.
        ''' </summary>
        Protected ReadOnly Property ImageDirectory As String Implements IDesignGraphics.ImageDirectory
            Get
                Return _baseGraphics.ImageDirectory
            End Get
        End Property

        Protected ReadOnly Property ImageFormat As ImageFormat Implements IDesignGraphics.ImageFormat
            Get
                Return _baseGraphics.ImageFormat
            End Get
        End Property
#End Region

#Region "构造函数"
        ''' <summary>
        ''' The reference is stored without a check. If baseGraphics is Nothing, construction still
        ''' succeeds, but the first member call throws NullReferenceException.
        ''' </summary>
        Public Sub New(baseGraphics As IDesignGraphics)
            _baseGraphics = baseGraphics
        End Sub
#End Region

#Region "方法"

#Region "接口导出"

#Region "文本"
        ''' <summary>
        ''' The DrawText overloads differ only in the optional arguments they take: foreground
        ''' colour and key/tag pairs. Each one calls the base overload with the same argument list,
        ''' so defaults for anything left out are decided by the wrapped object.
        ''' </summary>
        Protected Sub DrawText(text As String, x As Integer, y As Integer, fontSize As Single) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(text, x, y, fontSize)
        End Sub
        Protected Sub DrawText(text As String, x As Integer, y As Integer, fontSize As Single, foreColor As Color) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(text, x, y, fontSize, foreColor)
        End Sub
        Protected Sub DrawText(text As String, x As Integer, y As Integer, fontSize As Single, keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(text, x, y, fontSize, keyTagPairs)
        End Sub
        Protected Sub DrawText(text As String, x As Integer, y As Integer, fontSize As Single, foreColor As Color, keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(text, x, y, fontSize, foreColor, keyTagPairs)
        End Sub
        ''' <summary>
        ''' These overloads also take a unitKey and two group-centring flags, plus an optional
        ''' alignment. All of them are passed on unchanged.
        ''' </summary>
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, isGroupHCenter As Boolean, isGroupVCenter As Boolean) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, isGroupHCenter, isGroupVCenter)
        End Sub
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, foreColor As Color, isGroupHCenter As Boolean, isGroupVCenter As Boolean) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, foreColor, isGroupHCenter, isGroupVCenter)
        End Sub
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, isGroupHCenter As Boolean, isGroupVCenter As Boolean, textHAlignments As ObjectHAlignments) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, isGroupHCenter, isGroupVCenter, textHAlignments)
        End Sub
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, foreColor As Color, isGroupHCenter As Boolean, isGroupVCenter As Boolean, textHAlignments As ObjectHAlignments) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, foreColor, isGroupHCenter, isGroupVCenter, textHAlignments)
        End Sub
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, isGroupHCenter As Boolean, isGroupVCenter As Boolean, textHAlignments As ObjectHAlignments, keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, isGroupHCenter, isGroupVCenter, textHAlignments, keyTagPairs)
        End Sub
        Protected Sub DrawText(unitKey As String, text As String, x As Integer, y As Integer, fontSize As Single, foreColor As Color, isGroupHCenter As Boolean, isGroupVCenter As Boolean, textHAlignments As ObjectHAlignments, keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            _baseGraphics.DrawText(unitKey, text, x, y, fontSize, foreColor, isGroupHCenter, isGroupVCenter, textHAlignments, keyTagPairs)
        End Sub
#End Region

#Region "图片"
        ''' <summary>
        ''' The image, its object name and its target rectangle go to the base as given. No scaling
        ''' or clipping happens at this level.
        ''' </summary>
        Protected Sub DrawUnitImage(bitmap As Image, objectName As String, imageRect As Rectangle) Implements IDesignGraphics.DrawUnitImage
            _baseGraphics.DrawUnitImage(bitmap, objectName, imageRect)
        End Sub

#End Region

#Region "设计图元"
        ''' <summary>
        ''' The whole collection is handed over in one call. Enumeration, and any handling of an
        ''' empty collection, is up to the wrapped object.
        ''' </summary>
        Protected Sub DrawDesign(collection As IEnumerable(Of Entity.DesignEntity)) Implements IDesignGraphics.DrawDesign
            _baseGraphics.DrawDesign(collection)
        End Sub
#End Region

#Region "多段线"

        ''' <summary>
        ''' The integer-point DrawLines overloads add an optional line width, step count and
        ''' htmlColor string in the combinations shown. The colour string is passed through without
        ''' being parsed here.
        ''' </summary>
        Protected Sub DrawLines(pt As IList(Of Point)) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt)
        End Sub

        Protected Sub DrawLines(pt As IList(Of Point), lineWidth As Single) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth)
        End Sub

        Protected Sub DrawLines(pt As IList(Of Point), lineWidth As Single, stepCount As Integer) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, stepCount)
        End Sub

        Protected Sub DrawLines(pt As IList(Of Point), lineWidth As Single, stepCount As Integer, htmlColor As String) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, stepCount, htmlColor)
        End Sub

        Protected Sub DrawLines(pt As IList(Of Point), lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, htmlColor)
        End Sub

        ''' <summary>
        ''' The PointF overloads mirror the integer ones argument for argument, which lets callers
        ''' keep fractional coordinates all the way to the base.
        ''' </summary>
        Protected Sub DrawLines(pt As IList(Of PointF)) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt)
        End Sub

        Protected Sub DrawLines(pt As IList(Of PointF), lineWidth As Single) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth)
        End Sub

        Protected Sub DrawLines(pt As IList(Of PointF), lineWidth As Single, stepCount As Integer) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, stepCount)
        End Sub

        Protected Sub DrawLines(pt As IList(Of PointF), lineWidth As Single, stepCount As Integer, htmlColor As String) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, stepCount, htmlColor)
        End Sub

        Protected Sub DrawLines(pt As IList(Of PointF), lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLines
            _baseGraphics.DrawLines(pt, lineWidth, htmlColor)
        End Sub

#End Region

#Region "直线"

        ''' <summary>
        ''' The DrawLine overloads come in four coordinate forms: Integer, Single, Point and PointF.
        ''' Each form has optional width and colour. No conversion happens between forms, so the
        ''' base's overload for the same form is the one that runs.
        ''' </summary>
        Protected Sub DrawLine(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2)
        End Sub

        Protected Sub DrawLine(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, lineWidth As Single) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2, lineWidth)
        End Sub

        Protected Sub DrawLine(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2, lineWidth, htmlColor)
        End Sub

        Protected Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2)
        End Sub

        Protected Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single, lineWidth As Single) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2, lineWidth)
        End Sub

        Protected Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single, lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(x1, y1, x2, y2, lineWidth, htmlColor)
        End Sub

        ''' <summary>
        ''' The Point-pair forms, like the PointF forms below, forward the two endpoints as
        ''' structures rather than splitting them into coordinates.
        ''' </summary>
        Protected Sub DrawLine(start As Point, final As Point) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final)
        End Sub

        Protected Sub DrawLine(start As Point, final As Point, lineWidth As Single) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final, lineWidth)
        End Sub

        Protected Sub DrawLine(start As Point, final As Point, lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final, lineWidth, htmlColor)
        End Sub

        Protected Sub DrawLine(start As PointF, final As PointF) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final)
        End Sub

        Protected Sub DrawLine(start As PointF, final As PointF, lineWidth As Single) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final, lineWidth)
        End Sub

        Protected Sub DrawLine(start As PointF, final As PointF, lineWidth As Single, htmlColor As String) Implements IDesignGraphics.DrawLine
            _baseGraphics.DrawLine(start, final, lineWidth, htmlColor)
        End Sub

#End Region

#Region "箭头"

        ''' <summary>
        ''' The only arrow form in the interface takes four integers.
        ''' </summary>
        Protected Sub DrawArrowLine(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) Implements IDesignGraphics.DrawArrowLine
            _baseGraphics.DrawArrowLine(x1, y1, x2, y2)
        End Sub

        ''' <summary>
        ''' This overload has no Implements clause, so it is a convenience for subclasses only. It
        ''' splits each Point into its parts and calls the four-integer form. For example, (10,20)
        ''' to (30,40) becomes DrawArrowLine(10, 20, 30, 40).
        ''' </summary>
        Protected Sub DrawArrowLine(startPoint As Point, finalPoint As Point)
            _baseGraphics.DrawArrowLine(startPoint.X, startPoint.Y, finalPoint.X, finalPoint.Y)
        End Sub
#End Region

        ''' <summary>
        ''' This is Overridable so that a subclass can choose a different source. The base rule runs
        ''' as follows. With no Settings, it returns BmsType.Empty. Otherwise, any BmsSystem value
        ''' other than -1 gives GetBmsType, and exactly -1 gives GetNetworkType.
        ''' </summary>
        Protected Overridable Function GetTargetBmsSystem() As BmsType
            If Settings Is Nothing Then
                Return BmsType.Empty
            End If

            ' Settings is known to be non-Nothing here, but CentralControllerSetting is read
            ' without its own check.
            If Settings.CentralControllerSetting.BmsSystem <> -1 Then
                Return Settings.CentralControllerSetting.GetBmsType()
            Else
                Return Settings.CentralControllerSetting.GetNetworkType()
            End If
        End Function
        ''' <summary>
        ''' 获取当前的BMS设置。
        ''' </summary>
        Protected Function GetTargetBmsEntity() As Midarel.Entity.BmsEntity
            ' A new BmsManager is created on every call, so nothing is cached between lookups.
            Dim bmsMgr As New Midarel.Manager.BmsManager
            ' The key is the System of whatever GetTargetBmsSystem returns, including
            ' BmsType.Empty when Settings is missing. The manager's result is returned as it is,
            ' with no check.
            Dim bms = bmsMgr.GetBmsEntity(GetTargetBmsSystem.System)

            Return bms
        End Function

#End Region

#Region "页"
        ''' <summary>
        ''' 获取本页的大小。
        ''' </summary>
        Protected Function GetPageSize() As Drawing.Size Implements IDesignGraphics.GetPageSize
            ' This is read fresh on each call. GetPageOffset depends on it, so a change in the
            ' base's page size also moves every later page offset.
            Return _baseGraphics.GetPageSize()
        End Function

        ''' <summary>
        ''' The offset is the page height multiplied by the index. With a height of 1000, index 0
        ''' gives 0 and index 2 gives 2000. The width plays no part.
        ''' </summary>
        Protected Function GetPageOffset(pageIndex As Integer) As Integer
            Return GetPageSize().Height * pageIndex
        End Function
#End Region

#Region "映射控制"

        ''' <summary>
        ''' 偏移对象。
        ''' </summary>
        Protected Sub OffsetObject(x As Integer, y As Integer) Implements IDesignGraphics.OffsetObject
            ' The offset is applied by the wrapped object, so it affects whatever that object
            ' draws next, not this element alone.
            _baseGraphics.OffsetObject(x, y)
        End Sub

        ''' <summary>
        ''' Selection is recorded in the base by object name. Names should match those passed to
        ''' drawing calls, such as objectName in DrawUnitImage.
        ''' </summary>
        Protected Sub AddSelectObject(objectName As String) Implements IDesignGraphics.AddSelectObject
            _baseGraphics.AddSelectObject(objectName)
        End Sub

#End Region

#Region "热点"
        ''' <summary>
        ''' The key and type are typed as Object and forwarded unchanged. Their meaning and
        ''' validation belong to the wrapped object.
        ''' </summary>
        Protected Sub SetHotSpot(key As Object, type As Object, enabled As Boolean) Implements IDesignGraphics.SetHotSpot
            _baseGraphics.SetHotSpot(key, type, enabled)
        End Sub
#End Region

#Region "Tag"

        ''' <summary>
        ''' The tags are attached to whatever the base currently treats as selected, so
        ''' AddSelectObject is expected to run before this call.
        ''' </summary>
        Protected Sub SetSelectedObjectTag(tagList As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.SetSelectedObjectTag
            _baseGraphics.SetSelectedObjectTag(tagList)
        End Sub
#End Region

#End Region
    End Class
End Namespace
