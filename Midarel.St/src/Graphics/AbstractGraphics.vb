' Builds a design drawing by placing text, lines, images and batches of design objects onto one
' DesignDraw surface, which is handed in at construction along with the settings and the equipment
' entity. Subclasses implement Draw and call the protected helpers. Each overload chain fills in
' defaults such as black, width 1.5, step 1, centred alignment and no tags, then ends in one full
' overload that talks to the surface. Each helper first adds an object with ObjectAdd and then
' sets the Object* properties that follow it, so that order is kept throughout. The export type
' decides whether images count as raster or vector. FinalizeDesign runs a fixed select, group,
' send-back and zoom sequence on the surface.
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports VALRIVIA.Framework.Util

Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.Entity
Namespace Graphics
    ''' <summary>
    ''' Base for every concrete drawing: it owns no drawing state of its own beyond the injected
    ''' surface, settings, equipment, export type and image directory, and it exposes them to
    ''' subclasses and to IDesignGraphics callers.
    ''' </summary>
    Public MustInherit Class AbstractGraphics
        Implements IDesignGraphics
        Protected Const RelayIfMax As Integer = 12
        Protected Const IndoorTouchMax As Integer = 512
        Protected Const IndoorBacMax As Integer = 128

        ''' <summary>
        ''' The single surface all helpers write to. It is assigned only in the constructor, so
        ''' every object a subclass adds lands on the surface passed to New.
        ''' </summary>
        Private _designDraw As DesignDraw
        Private _settings As Settings
        Private _equipment As EquipmentEntity
        ''' <summary>
        ''' Starts as Excel in the constructor and can be changed through ExportType at any time;
        ''' ImageFormat reads it on every access.
        ''' </summary>
        Private _exportType As ExportType
        ''' <summary>
        ''' Fixed at construction from the application path and the "ImagePath" app setting; it is
        ''' not recomputed if that setting changes later.
        ''' </summary>
        Private _imageDirectory As String
        Private _imageFormat As ImageFormat

        '设计对象
        Protected ReadOnly Property DesignDraw() As DesignDraw
            Get
                Return _designDraw
            End Get
        End Property

        ''' <summary>
        '''     参数配置
        ''' </summary>
        Protected ReadOnly Property Settings() As Settings Implements IDesignGraphics.Settings
            Get
                Return _settings
            End Get
        End Property

        ''' <summary>
        '''     设备实体
        ''' </summary>
        Protected ReadOnly Property Equipment() As EquipmentEntity Implements IDesignGraphics.Equipment
            Get
                Return _equipment
            End Get
        End Property

        ''' <summary>
        '''     导出类型
        ''' </summary>
        Public Property ExportType() As ExportType Implements IDesignGraphics.ExportType
            Get
                Return _exportType
            End Get
            Set(ByVal value As ExportType)
                _exportType = value
            End Set
        End Property

        ''' <summary>
        '''     图片路径
        ''' </summary>
        Protected ReadOnly Property ImageDirectory() As String Implements IDesignGraphics.ImageDirectory
            Get
                Return _imageDirectory
            End Get
        End Property

        ''' <summary>
        '''     图片格式
        ''' </summary>
        Public ReadOnly Property ImageFormat() As ImageFormat Implements IDesignGraphics.ImageFormat
            Get
                ' The format is derived, not stored: Excel and Pdf give Raster, and every other
                ' export type gives Vector. For example, a freshly built instance has ExportType
                ' Excel, so it reports Raster until ExportType is changed.
                Return If(Me.ExportType = St.ExportType.Excel OrElse Me.ExportType = St.ExportType.Pdf, St.ImageFormat.Raster, St.ImageFormat.Vector)
            End Get
        End Property

        ''' <summary>
        '''     获取一个值指示是否绘置设计用户声明和签名
        ''' </summary>
        Public Property IsDrawFrame() As Boolean = True
        ''' <summary>
        ''' Subclasses build the whole design here, using the protected helpers and then, where
        ''' wanted, FinalizeDesign.
        ''' </summary>
        Public MustOverride Sub Draw()

        ''' <summary>
        ''' Keeps the three references as given, without copying them or checking them for Nothing,
        ''' so a missing surface only fails at the first drawing call.
        ''' </summary>
        Public Sub New(ByVal designDraw As DesignDraw, ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            _designDraw = designDraw
            _settings = settings
            _equipment = equipment

            _exportType = ExportType.Excel
            ' Path.Combine appends the setting to the application path; if the setting is itself a
            ' rooted path, Path.Combine returns that path alone and the application path is
            ' dropped.
            _imageDirectory = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("ImagePath"))
        End Sub

#Region "设置与获取视图偏移量"

        ''' <summary>
        ''' Reads the current view offset straight from the surface; nothing is cached here.
        ''' </summary>
        Protected Function GetViewOffset() As System.Drawing.PointF
            Return _designDraw.GetViewOffset()
        End Function

        ''' <summary>
        ''' Passes the offset straight to the surface, so it affects whatever the surface does with
        ''' later objects or views.
        ''' </summary>
        Protected Sub SetViewOffset(ByVal offset As System.Drawing.PointF)
            _designDraw.SetViewOffset(offset)
        End Sub

#End Region

        ''' <summary>
        '''     完成设计
        ''' </summary>
        Protected Sub FinalizeDesign()
            ' Runs five steps in a fixed order. Any exception stops the sequence and is swallowed,
            ' so steps after the failing one, such as the zoom reset, are silently skipped and the
            ' caller is not told.
            Try
                _designDraw.ObjectSelectType(1)
                ' Grouping is switched on around the send-to-back call and switched off again
                ' before the zoom is reset.
                _designDraw.GroupingOn()
                _designDraw.ObjectMostBack()
                _designDraw.GroupingOff()
                ' Zoom goes back to 1 as the last step, after the ordering change.
                _designDraw.Zoom = 1
            Catch
            End Try
        End Sub

#Region "绘制文本"

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        Protected Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single) Implements IDesignGraphics.DrawText
            ' Shortest text overload: it supplies black as the colour and lets the next overload
            ' supply the rest.
            DrawText(text, x, y, fontSize, Color.Black)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="foreColor">颜色</param>
        Protected Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal foreColor As Color) Implements IDesignGraphics.DrawText
            ' An empty unit key means the lines are named "TEXT0", "TEXT1" and so on. There is no
            ' group centring, the text is centred horizontally, and no tags are set.
            DrawText(String.Empty, text, x, y, fontSize, foreColor, False, False, DesignDraw.ObjectHAlignments.Center, Nothing)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="keyTagPairs">键值对集合</param>
        Protected Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single,
                               ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            ' Same defaults as the colour-less overload, but the given key/tag pairs are set on
            ' every line object created.
            DrawText(String.Empty, text, x, y, fontSize, Color.Black, False, False, DesignDraw.ObjectHAlignments.Center, keyTagPairs)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="foreColor">颜色</param>
        ''' <param name="keyTagPairs">键值对集合</param>
        Protected Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single,
                               ByVal foreColor As Color, ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            DrawText(String.Empty, text, x, y, fontSize, foreColor, False, False, DesignDraw.ObjectHAlignments.Center, keyTagPairs)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean) Implements IDesignGraphics.DrawText
            ' Keyed overloads start here. The unit key prefixes every line name, so a later
            ' selection by that key can find them; these overloads default to black and centred
            ' alignment.
            DrawText(unitKey, text, x, y, fontSize, Color.Black, isGroupHCenter, isGroupVCenter, DesignDraw.ObjectHAlignments.Center)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="foreColor">颜色</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean) Implements IDesignGraphics.DrawText
            ' Passes Nothing for the tags, so the full overload skips the tagging loop.
            DrawText(unitKey, text, x, y, fontSize, foreColor, isGroupHCenter, isGroupVCenter, DesignDraw.ObjectHAlignments.Center, Nothing)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        ''' <param name="textHAlignments">文本水平剧中方式</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments) Implements IDesignGraphics.DrawText
            ' Lets the caller pick the horizontal alignment of each line while keeping black and
            ' no tags.
            DrawText(unitKey, text, x, y, fontSize, Color.Black, isGroupHCenter, isGroupVCenter, textHAlignments, Nothing)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="foreColor">颜色</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        ''' <param name="textHAlignments">文本水平剧中方式</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean, ByVal textHAlignments As DesignDraw.ObjectHAlignments) Implements IDesignGraphics.DrawText
            ' Keeps the caller's colour and alignment and adds no tags.
            DrawText(unitKey, text, x, y, fontSize, foreColor, isGroupHCenter, isGroupVCenter, textHAlignments, Nothing)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        ''' <param name="textHAlignments">文本水平剧中方式</param>
        ''' <param name="keyTagPairs">键值对集合</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean,
                               ByVal textHAlignments As DesignDraw.ObjectHAlignments,
                               ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            ' Only the colour is defaulted here; every other argument passes through unchanged.
            DrawText(unitKey, text, x, y, fontSize, Color.Black, isGroupHCenter, isGroupVCenter, textHAlignments, keyTagPairs)
        End Sub

        ''' <summary>
        '''     绘制文本
        ''' </summary>
        ''' <param name="unitKey">关键字</param>
        ''' <param name="text">文本</param>
        ''' <param name="x">X</param>
        ''' <param name="y">Y</param>
        ''' <param name="fontSize">字体大小</param>
        ''' <param name="foreColor">颜色</param>
        ''' <param name="isGroupHCenter">是否水平剧中分组</param>
        ''' <param name="isGroupVCenter">是否垂直剧中分组</param>
        ''' <param name="textHAlignments">文本水平剧中方式</param>
        ''' <param name="keyTagPairs">键值对集合</param>
        Protected Sub DrawText(ByVal unitKey As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer,
                               ByVal fontSize As Single, ByVal foreColor As Color, ByVal isGroupHCenter As Boolean, ByVal isGroupVCenter As Boolean,
                               ByVal textHAlignments As DesignDraw.ObjectHAlignments,
                               ByVal keyTagPairs As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.DrawText
            ' Each line break (CR LF, CR or LF) starts a new text object, so "A\r\nB", "A\rB" and
            ' "A\nB" all give two lines. Empty text still gives one empty text object, because
            ' Split returns one element. A null text throws here, before anything is added.
            Dim textArray As String() = text.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            ' Collects ",<key>TEXT<i>" fragments for each line, to be joined with the unit key
            ' into the selection string used for group centring.
            Dim builder As New System.Text.StringBuilder
            ' Running height of the lines placed so far, so each new line starts directly below
            ' the previous one.
            Dim top As Integer = 0
            For i As Integer = 0 To textArray.Length - 1
                ' Names join the unit key, "TEXT" and the line index; for example, key "P1" with
                ' two lines gives "P1TEXT0" and "P1TEXT1", placed at (x, y) and (x, y + height of
                ' the first line).
                _designDraw.ObjectAdd(String.Format("{0}TEXT{1}", unitKey, i), DesignDraw.ObjectTypes.Text, x, y + top, String.Empty)
                ' These Object* settings follow ObjectAdd, so they apply to the text object just
                ' added; moving them above ObjectAdd would style a different object.
                _designDraw.ObjectHAlignment = textHAlignments
                _designDraw.ObjectFontName = "Arial"
                _designDraw.ObjectFontSize = fontSize
                _designDraw.ObjectText = textArray(i)
                ' Called only after the font name, size and text are set, so whatever it computes
                ' sees the final text and font; the colour is set afterwards.
                _designDraw.ObjectAdustText()
                _designDraw.ObjectTextColor = foreColor

                ' Both flags append the same name. With key "K", two lines and only horizontal
                ' centring, the selection string becomes "K,KTEXT0,KTEXT1"; with both flags on,
                ' each name appears twice: "K,KTEXT0,KTEXT0,KTEXT1,KTEXT1".
                If isGroupHCenter Then
                    builder.AppendFormat(",{0}TEXT{1}", unitKey, i)
                End If
                If isGroupVCenter Then
                    builder.AppendFormat(",{0}TEXT{1}", unitKey, i)
                End If
                ' Every line gets the same full set of tags, applied while that line is the object
                ' just added.
                If keyTagPairs IsNot Nothing Then
                    For Each keyTagPair As KeyValuePair(Of String, Object) In keyTagPairs
                        DesignDraw.ObjectSetSelectTag(keyTagPair.Key, keyTagPair.Value)
                    Next
                End If

                ' The height comes from the object's own top and bottom after its text is set. For
                ' example, a line spanning top 100 to bottom 114 moves the next line down by 14.
                top += _designDraw.ObjectBottom - _designDraw.ObjectTop
            Next
            If isGroupHCenter Then
                ' The selection string starts with the unit key itself, so an object already named
                ' with that key is included with the lines; with an empty key the string begins
                ' with a comma.
                _designDraw.ObjectSelect(True, unitKey & builder.ToString())
                ' Arranges the selected objects by horizontal centre, once, after all lines exist.
                _designDraw.ObjectArrange(DesignDraw.ObjectArranges.HCenter)
            End If
            ' When both flags are set, the same objects are selected again and then arranged by
            ' vertical centre, after the horizontal arrangement.
            If isGroupVCenter Then
                _designDraw.ObjectSelect(True, unitKey & builder.ToString())
                _designDraw.ObjectArrange(DesignDraw.ObjectArranges.VCenter)
            End If
        End Sub

#End Region

#Region "绘制图片"

        ''' <summary>
        '''     绘制图片
        ''' </summary>
        ''' <param name="bitmap">图片</param>
        ''' <param name="objectName">名称</param>
        ''' <param name="imageRect">位置</param>
        Protected Sub DrawUnitImage(ByVal bitmap As Image, ByVal objectName As String, ByVal imageRect As Rectangle) Implements IDesignGraphics.DrawUnitImage
            ' Pauses the calling thread for about one millisecond before each image is added.
            Thread.Sleep(1)
            ' The image is carried by a rectangle object sized and placed exactly as imageRect,
            ' under the caller's object name.
            _designDraw.ObjectAdd(objectName, DesignDraw.ObjectTypes.Rectangle, imageRect.X, imageRect.Y, imageRect.Width, imageRect.Height)
            ' The picture is attached to the rectangle just added, and the back style and
            ' transparent key set next apply to that same object.
            _designDraw.ObjectClipPicture(bitmap)
            _designDraw.SetBackStyle(0)
            ' Magenta is passed as the transparent key colour for the image object.
            _designDraw.SetTransparentKey(Color.Magenta)
        End Sub

#End Region

#Region "绘制设计"

        ''' <summary>
        '''     绘制设计
        ''' </summary>
        ''' <param name="collection">设计集合</param>
        Protected Sub DrawDesign(ByVal collection As IEnumerable(Of DesignEntity)) Implements IDesignGraphics.DrawDesign
            ' Keys are the insertion index 0, 1, 2 and so on, so the table handed to the surface
            ' keeps the enumeration order of the collection. For example, three entities give keys
            ' 0, 1 and 2.
            Dim hashtable As New Hashtable
            For Each designEntity As DesignEntity In collection
                Dim designObjectProperty As New ObjectProperty
                With designObjectProperty
                    ' Name, Text and FontName are copied only when non-empty; otherwise the
                    ' ObjectProperty keeps its own default for that member.
                    If Not String.IsNullOrEmpty(designEntity.Name) Then
                        .Name = designEntity.Name
                    End If
                    .Type = designEntity.Type
                    .Top = designEntity.Top
                    .Left = designEntity.Left
                    .Right = designEntity.Right
                    .Bottom = designEntity.Bottom
                    .Rotation = designEntity.Rotation
                    .Layer = designEntity.Layer

                    '  填充
                    .FillStyle = designEntity.FillStyle
                    ' ColorTranslator.FromHtml accepts "#RRGGBB" strings and known colour names. A
                    ' string it cannot parse throws, and because the surface is only called after
                    ' the loop, nothing from the batch is applied.
                    .FillColor = ColorTranslator.FromHtml(designEntity.FillColor)
                    '  背景
                    .BackStyle = designEntity.BackStyle
                    .BackColor = ColorTranslator.FromHtml(designEntity.BackColor)
                    '  线
                    .LineStyle = designEntity.LineStyle
                    .LineWidth = designEntity.LineWidth
                    .LineColor = ColorTranslator.FromHtml(designEntity.LineColor)

                    '  文本
                    .TextColor = ColorTranslator.FromHtml(designEntity.TextColor)
                    If Not String.IsNullOrEmpty(designEntity.Text) Then
                        .Text = designEntity.Text
                    End If
                    .TextHAlign = designEntity.TextHAlign
                    .TextVAlign = designEntity.TextVAlign
                    .TextStyle = designEntity.TextStyle
                    If Not String.IsNullOrEmpty(designEntity.FontName) Then
                        .FontName = designEntity.FontName
                    End If
                    .FontSize = designEntity.FontSize

                    ' Points is copied into a new array for the property, so it must not be
                    ' Nothing for any entity.
                    .Points = designEntity.Points.ToArray
                End With

                hashtable.Add(hashtable.Count, designObjectProperty)
            Next
            ' The whole batch goes to the surface in one call, after every entity has been
            ' converted.
            DesignDraw.SetObjectParameter(hashtable)
        End Sub

#End Region

#Region "画直线"

#Region "By Point"

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        Protected Sub DrawLines(ByVal pt As IList(Of Point)) Implements IDesignGraphics.DrawLines
            ' Default polyline: width 1.5, every consecutive pair of points joined, and black
            ' colour from the end of the chain.
            DrawLines(pt, 1.5F, 1)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        Protected Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single) Implements IDesignGraphics.DrawLines
            ' Keeps the caller's width and joins every consecutive pair.
            DrawLines(pt, lineWidth, 1)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLines
            ' Fixes the step at 1 but passes the caller's width and colour through.
            DrawLines(pt, lineWidth, 1, htmlColor)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="stepCount">间隔</param>
        Protected Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal stepCount As Integer) Implements IDesignGraphics.DrawLines
            ' Black, given as the HTML string "#000000", is the default colour for the
            ' integer-point chain.
            DrawLines(pt, lineWidth, stepCount, "#000000")
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="stepCount">间隔</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLines(ByVal pt As IList(Of Point), ByVal lineWidth As Single, ByVal stepCount As Integer, ByVal htmlColor As String) Implements IDesignGraphics.DrawLines
            ' Draws the segment from point i to point i+1, with i advancing by stepCount. Five
            ' points with step 1 give four joined segments (0-1, 1-2, 2-3, 3-4); step 2 gives 0-1
            ' and 2-3 only, leaving gaps. Fewer than two points draw nothing.
            For i As Integer = 0 To pt.Count - 2 Step stepCount
                DrawLine(pt(i).X, pt(i).Y, pt(i + 1).X, pt(i + 1).Y, lineWidth, htmlColor)
            Next
        End Sub

#End Region

#Region "By PointF"

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        Protected Sub DrawLines(ByVal pt As IList(Of PointF)) Implements IDesignGraphics.DrawLines
            ' Same defaults as the integer-point version: width 1.5 and step 1.
            DrawLines(pt, 1.5F, 1)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        Protected Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single) Implements IDesignGraphics.DrawLines
            ' Keeps the caller's width and joins every consecutive pair of PointF values.
            DrawLines(pt, lineWidth, 1)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLines
            ' Fixes the step at 1 but passes the caller's width and colour through.
            DrawLines(pt, lineWidth, 1, htmlColor)
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="stepCount">间隔</param>
        Protected Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal stepCount As Integer) Implements IDesignGraphics.DrawLines
            ' Black, given as "#000000", is the default colour for the PointF chain.
            DrawLines(pt, lineWidth, stepCount, "#000000")
        End Sub

        ''' <summary>
        '''     画直线
        ''' </summary>
        ''' <param name="pt">点集合</param>
        ''' <param name="lineWidth">宽度</param>
        ''' <param name="stepCount">间隔</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLines(ByVal pt As IList(Of PointF), ByVal lineWidth As Single, ByVal stepCount As Integer, ByVal htmlColor As String) Implements IDesignGraphics.DrawLines
            ' The coordinates stay Single here and go to the Single overload of DrawLine, which
            ' rounds them to whole units before the line is added.
            For i As Integer = 0 To pt.Count - 2 Step stepCount
                DrawLine(pt(i).X, pt(i).Y, pt(i + 1).X, pt(i + 1).Y, lineWidth, htmlColor)
            Next
        End Sub

#End Region

#Region "By Int32"

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        Protected Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) Implements IDesignGraphics.DrawLine
            ' Default width is 1.5 and the colour becomes black further down the chain.
            DrawLine(x1, y1, x2, y2, 1.5F)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        ''' <param name="lineWidth">大小</param>
        Protected Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal lineWidth As Single) Implements IDesignGraphics.DrawLine
            ' Black, given as "#000000", is the default line colour.
            DrawLine(x1, y1, x2, y2, lineWidth, "#000000")
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        ''' <param name="lineWidth">大小</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer,
                               ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLine
            ' Every line gets the same name, "LINE", so lines cannot be told apart by name later;
            ' the colour, style and width that follow style the line just added.
            DesignDraw.ObjectAdd("LINE", DesignDraw.ObjectTypes.Line, x1, y1, x2, y2)
            ' The HTML colour is parsed on every call; an unparsable string throws after the line
            ' has already been added.
            DesignDraw.ObjectLineColor = ColorTranslator.FromHtml(htmlColor)
            DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
            DesignDraw.ObjectLineWidth = lineWidth
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        Protected Sub DrawLine(ByVal start As Point, ByVal final As Point) Implements IDesignGraphics.DrawLine
            ' Point overloads unpack the coordinates and reuse the integer chain with its
            ' defaults.
            DrawLine(start.X, start.Y, final.X, final.Y)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        ''' <param name="lineWidth">大小</param>
        Protected Sub DrawLine(ByVal start As Point, ByVal final As Point, ByVal lineWidth As Single) Implements IDesignGraphics.DrawLine
            ' Unpacks both points and keeps the caller's width.
            DrawLine(start.X, start.Y, final.X, final.Y, lineWidth)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        ''' <param name="lineWidth">大小</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLine(ByVal start As Point, ByVal final As Point, ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLine
            ' Unpacks both points and passes the width and colour through unchanged.
            DrawLine(start.X, start.Y, final.X, final.Y, lineWidth, htmlColor)
        End Sub

#End Region

#Region "By Single"

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        Protected Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) Implements IDesignGraphics.DrawLine
            ' Convert.ToInt32 rounds a Single to the nearest integer, with ties going to the even
            ' value, so 10.5 becomes 10 and 11.5 becomes 12. A value outside the Int32 range
            ' throws OverflowException.
            DrawLine(Convert.ToInt32(x1), Convert.ToInt32(y1), Convert.ToInt32(x2), Convert.ToInt32(y2))
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        ''' <param name="lineWidth">大小</param>
        Protected Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lineWidth As Single) Implements IDesignGraphics.DrawLine
            ' Same rounding as above, keeping the caller's width.
            DrawLine(Convert.ToInt32(x1), Convert.ToInt32(y1), Convert.ToInt32(x2), Convert.ToInt32(y2), lineWidth)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        ''' <param name="lineWidth">大小</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLine
            ' Same rounding as above, keeping the caller's width and colour.
            DrawLine(Convert.ToInt32(x1), Convert.ToInt32(y1), Convert.ToInt32(x2), Convert.ToInt32(y2), lineWidth, htmlColor)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        Protected Sub DrawLine(ByVal start As PointF, ByVal final As PointF) Implements IDesignGraphics.DrawLine
            ' PointF overloads route through the Single overloads, so the same rounding applies.
            DrawLine(start.X, start.Y, final.X, final.Y)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        ''' <param name="lineWidth">大小</param>
        Protected Sub DrawLine(ByVal start As PointF, ByVal final As PointF, ByVal lineWidth As Single) Implements IDesignGraphics.DrawLine
            ' Unpacks both PointF values and keeps the caller's width.
            DrawLine(start.X, start.Y, final.X, final.Y, lineWidth)
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        ''' <param name="lineWidth">大小</param>
        ''' <param name="htmlColor">颜色</param>
        Protected Sub DrawLine(ByVal start As PointF, ByVal final As PointF, ByVal lineWidth As Single, ByVal htmlColor As String) Implements IDesignGraphics.DrawLine
            ' Unpacks both PointF values and passes the width and colour through unchanged.
            DrawLine(start.X, start.Y, final.X, final.Y, lineWidth, htmlColor)
        End Sub

#End Region

#End Region

#Region "画箭头直线"

        ''' <summary>
        '''     画箭头直线
        ''' </summary>
        ''' <param name="x1">起始点X</param>
        ''' <param name="y1">起始点Y</param>
        ''' <param name="x2">终点点X</param>
        ''' <param name="y2">终点点Y</param>
        Protected Sub DrawArrowLine(ByVal x1 As Integer, ByVal y1 As Integer,
                               ByVal x2 As Integer, ByVal y2 As Integer) Implements IDesignGraphics.DrawArrowLine
            ' Adds a solid black line of width 1 under the same "LINE" name that DrawLine uses; no
            ' other line attribute is set here.
            DesignDraw.ObjectAdd("LINE", DesignDraw.ObjectTypes.Line, x1, y1, x2, y2)
            DesignDraw.ObjectLineColor = Color.Black
            DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
            DesignDraw.ObjectLineWidth = 1
        End Sub

        ''' <summary>
        '''     画线
        ''' </summary>
        ''' <param name="start">起始点</param>
        ''' <param name="final">终点</param>
        Protected Sub DrawArrowLine(ByVal start As Point, ByVal final As Point)
            ' Unpacks the two points into the integer overload.
            DrawArrowLine(start.X, start.Y, final.X, final.Y)
        End Sub

#End Region

#Region "为了支持DN值的两种不同表示方法，补充一系列输出函数"
        ''' <summary>
        '''     获取管道显示后缀
        ''' </summary>
        Protected Function GetPipeDisplayString(ByVal millimeter As Double) As String
            ' Formats a diameter given in millimetres using the diameter unit from the view
            ' options in the settings passed to the constructor; the formatting itself is done by
            ' the shared NotationManager instance.
            Return NotationManager.Instance().GetPipeDisplayString(millimeter, _settings.OptionSetting.View.DiameterUnit)
        End Function

#End Region

#Region "To"

        ''' <summary>
        '''     获取页面大小
        ''' </summary>
        Protected Overridable Function GetPageSize() As Size Implements IDesignGraphics.GetPageSize
            ' In the base class, Nothing for the Size structure yields a 0 by 0 size; subclasses
            ' that know their page override this.
            Return Nothing
        End Function

        ''' <summary>
        '''     设置偏移对象
        ''' </summary>
        Private Sub OffsetObject(ByVal x As Integer, ByVal y As Integer) Implements IDesignGraphics.OffsetObject
            ' Private, yet still reachable through IDesignGraphics.OffsetObject, because a private
            ' member that implements an interface member can be called through the interface.
            DesignDraw.ObjectMove(x, y)
        End Sub

        ''' <summary>
        ''' 添加选择对象
        ''' </summary>
        Public Sub AddSelectObject(ByVal objectName As String) Implements IDesignGraphics.AddSelectObject
            ' Passes True with the name, adding the object to the surface's selection by name.
            _designDraw.ObjectSelectAdd(True, objectName)
        End Sub

        ''' <summary>
        ''' 设置热点
        ''' </summary>
        Public Sub SetHotSpot(ByVal key As Object, ByVal type As Object, ByVal enabled As Boolean) Implements IDesignGraphics.SetHotSpot
            ' Sets the "KEY" and "TYPE" tags on the selected object first, then switches its
            ' hot-spot flag on or off.
            DesignDraw.ObjectSetSelectTag("KEY", key)
            DesignDraw.ObjectSetSelectTag("TYPE", type)
            DesignDraw.ObjectHotSpot = enabled
        End Sub

        ''' <summary>
        ''' 设置对象属性
        ''' </summary>
        Public Sub SetSelectedObjectTag(ByVal tagList As IEnumerable(Of KeyValuePair(Of String, Object))) Implements IDesignGraphics.SetSelectedObjectTag
            ' Sets each pair on the selected object in enumeration order, so a repeated key is set
            ' again by its later pair; a Nothing list throws.
            For Each item In tagList
                DesignDraw.ObjectSetSelectTag(item.Key, item.Value)
            Next
        End Sub

#End Region

    End Class
End Namespace
