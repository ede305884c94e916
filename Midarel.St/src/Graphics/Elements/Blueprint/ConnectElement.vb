' Computes and draws the connecting line, label text and optional arrow between each blueprint
' unit and its parent. Draw passes the units and their image positions to
' GetDrawPositionCollection, which picks a routing function by the parent's type (outdoor, joint
' or FSUnit) and by whether parent and child sit on different rows, then sorts the results and
' pushes apart labels that collide on the same row. Each resulting ConnectedPosition is then drawn
' as a polyline, followed by its text and arrow. The routing functions all read the shared _status
' image-position collections, and they use _pageSize to tell which page a Y coordinate falls on.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw

Namespace Graphics.Elements.Blueprint

     ''' <summary>连接线</summary>
     Public Class ConnectElement
          Inherits AbstractElement

#Region "Constants"

          ''' <summary>文字大小</summary>
          Private Const FontSize As Single = 10.0F

          ''' <summary>目前只有多管段时使用</summary>
          Private ReadOnly JointStartPosition As New Point(194, 530)

#End Region
#Region "Constants"

          ''' <summary>半格偏移</summary>
          Private ReadOnly Property OffsetHalf() As Integer
               Get
                    ' With GridSize 168 this is 84; Convert.ToInt32 rounds rather than truncates.
                    Return Convert.ToInt32(GridSize * 0.5)
               End Get
          End Property

          ''' <summary>四分之一格偏移</summary>
          Public ReadOnly Property OffsetQuarter() As Integer
               Get
                    ' With GridSize 168 this is 42.
                    Return Convert.ToInt32(GridSize * 0.25)
               End Get
          End Property

#End Region
#Region "Fields"

          ''' <summary>抽出当前图纸信息</summary>
          Private _drawing As DrawingEntity

          ''' <summary>抽出当前接续信息</summary>
          Private _lineage As DrawLineageEntity

          ''' <summary>当前状态</summary>
          Private _status As BluePrintStatus

          ''' <summary>所设置的图纸大小</summary>
          Private _pageSize As Size

          ''' <summary>默认图纸设置</summary>
          Private _defauntDrawing As Func(Of DocumentDrawingEntity)

#End Region
          ''' <summary>构造函数</summary>
          Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                         ByVal drawing As DrawingEntity, _
                         ByVal lineage As DrawLineageEntity, _
                         ByVal status As BluePrintStatus, _
                         ByVal pageSize As Size, _
                         ByVal defaultDrawing As Func(Of DocumentDrawingEntity))
               ' The constructor only stores its arguments. No layout work happens until Draw is
               ' called.
               MyBase.New(baseGraphics)
               _drawing = drawing
               _lineage = lineage
               _status = status
               _pageSize = pageSize
               ' This keeps the factory, not a DocumentDrawingEntity, so the piping line colour is
               ' read again each time a line is drawn.
               _defauntDrawing = defaultDrawing
          End Sub
          ''' <summary>绘制连线及说明文字</summary>
          ''' <param name="units">绘制对象设备</param>
          ''' <param name="positions">位置信息</param>
          Public Sub Draw(ByVal units As IEnumerable(Of DrawItemEntity), _
                          ByVal positions As ImagePositionCollection)
               ' Every position is computed, sorted and de-overlapped before anything is drawn, so
               ' the text points used below already include the overlap shifts.
               For Each info As ConnectedInformation In GetDrawPositionCollection(units, positions)
                    '绘制连线
                    DrawConnectedLine(info.Unit, info.ConnectedPosition)

                    '绘制说明文字
                    If info.Unit.Type <> DataType.FSUnit OrElse _
                       info.Unit.MaxChildrenCount = 1 Then
                         ' An FSUnit gets a label only when its MaxChildrenCount is exactly 1.
                         ' Every other unit type always reaches DrawInformation, which then skips
                         ' units with an empty text point.
                         DrawInformation(info.Unit, info.ConnectedPosition)
                    End If
               Next info
          End Sub

          ''' <summary>绘制连线</summary>
          ''' <param name="unit">绘制对象设备</param>
          Private Sub DrawConnectedLine(ByVal unit As DrawItemEntity, _
                                        ByVal drawPosition As ConnectedPosition)
               ' A root unit has no connection to draw. A Nothing position is what GetDrawPosition
               ' returns when the parent type has no routing.
               If unit.Parent Is Nothing OrElse drawPosition Is Nothing Then Exit Sub
               ' The line is drawn 3.0 wide. StepCount is 2 for page-crossing routes and 1
               ' otherwise.
               DrawLines(drawPosition.LinePoints, 3.0F, drawPosition.StepCount, _defauntDrawing().Piping.LineColor)
          End Sub

          ''' <summary>绘制连线文字</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="drawPosition">绘制位置</param>
          Private Sub DrawInformation(ByVal unit As DrawItemEntity, _
                                      ByVal drawPosition As ConnectedPosition)
               ' Routes to an outdoor parent are built with Point.Empty as the text point, so they
               ' never get a label.
               If drawPosition.TextPoint.IsEmpty Then Exit Sub

               '文字
               Dim factory As New Graphics.Strings.GeneratorFactory
               ' The text comes from a generator chosen by the unit's DrawUnit, using the current
               ' Settings and the "bp" argument. An empty result means nothing is drawn, not even
               ' the arrow.
               Dim info As String = factory.Create(unit.DrawUnit, unit, Me.Settings).GenerateString("bp")
               If String.IsNullOrEmpty(info) Then Exit Sub

               '文字大小
               Dim fitFontSize As Single = GraphicUtils.CalculateFitFontSize(info, 168, ConnectElement.FontSize)
               DrawText(String.Empty, info, drawPosition.TextPoint.X, drawPosition.TextPoint.Y, _
                        fitFontSize, False, False, drawPosition.Alignment)
               ' Many routes leave one or both arrow points empty. In that case only the text is
               ' drawn.
               If drawPosition.ArrowStartPoint.IsEmpty OrElse drawPosition.ArrowFinalPoint.IsEmpty Then Exit Sub

               '绘制箭头
               DrawArrowLine(drawPosition.ArrowStartPoint, drawPosition.ArrowFinalPoint)
          End Sub

#Region "  获得绘制的坐标集合  "

          ''' <summary>获得绘制的坐标集合</summary>
          Private Function GetDrawPositionCollection(ByVal units As IEnumerable(Of DrawItemEntity), _
                                                     ByVal positions As ImagePositionCollection) As IEnumerable(Of ConnectedInformation)
               '获得所有的坐标位置
               Dim result As List(Of ConnectedInformation) = GetAllDrawPositions(units, positions)

               '补正并排序
               RemoveTextOverlap(result)

               ' The list is returned in Y-then-X order, with overlapping labels on a row already
               ' shifted right.
               Return result
          End Function

          ''' <summary>获得所有的文字的绘制位置,并排序(Y小的位置优先,同样的Y值,X坐标小的优先)</summary>
          Private Function GetAllDrawPositions(ByVal units As IEnumerable(Of DrawItemEntity), _
                                              ByVal positions As ImagePositionCollection) As List(Of ConnectedInformation)
               '获得所有的坐标位置
               Dim result As New List(Of ConnectedInformation)
               For Each unit As DrawItemEntity In units
                    ' Each unit is looked up by its No. The rest of the loop assumes a position
                    ' exists for it.
                    Dim imagePosition As ImagePositionEntity = positions.GetImagePosition(unit.No)
                    ' The image point is the unit's top-left corner. The offset point is where the
                    ' routing functions start the line on the parent side.
                    Dim point As ConnectedPosition = GetDrawPosition(unit, imagePosition.GetImagePoint, imagePosition.GetOffsetPoint)
                    result.Add(New ConnectedInformation(unit, imagePosition, point))
               Next unit

               '排序
               result.Sort(Function(x, y)
                                ' Sorts ascending by text Y, then by text X. For example, text
                                ' points (100,50) and (40,50) compare as 0 on Y and then 60 on X,
                                ' so the X=40 item comes first. RemoveTextOverlap depends on this
                                ' left-to-right order within each row.
                                Dim compared As Integer = x.ConnectedPosition.TextPoint.Y - y.ConnectedPosition.TextPoint.Y
                                If compared = 0 Then compared = x.ConnectedPosition.TextPoint.X - y.ConnectedPosition.TextPoint.X
                                Return compared
                           End Function)

               Return result
          End Function


          ''' <summary>计算所有坐标</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          Private Function GetDrawPosition(ByVal unit As DrawItemEntity, _
                                           ByVal imagePoint As Point, _
                                           ByVal offsetPoint As Point) _
                                           As ConnectedPosition
               Dim quarterOffset As Integer = Me.OffsetQuarter

               '计算连线坐标
               Dim result As ConnectedPosition
               ' Only Outdoor, Joint and FSUnit parents have a route. The choice below also
               ' depends on row and on sibling index.
               Select Case unit.Parent.Type
                    Case DataType.Outdoor
                         '当前单元绘制在机组之上
                         result = GetConnectedPositionToOutdoor(unit, imagePoint, offsetPoint)
                    ' A joint parent is routed three ways. A child on a different row takes the
                    ' over-section route. A joint child at draw index 0 takes the two-point direct
                    ' route. Any other child takes the polygonal route.
                    Case DataType.Joint
                         '连接管段开始绘制
                         Dim drawIndex As Integer = DrawRevisionHelper.GetDrawIndex(unit)
                         If IsDifferentSection(unit) Then
                              '当前单元与连接管段的所属图面不同(上下关系)
                              result = GetConnectedPositionToOverSectionUnit(unit, imagePoint, offsetPoint, drawIndex)
                         ElseIf drawIndex = 0 AndAlso unit.Type = DataType.Joint Then
                              '当前单元与连接管段处于同一行,并该当前单元为第一个连接的子节点(直绘)
                              result = GetConnectedPositionToDirectUnit(unit, imagePoint, offsetPoint)
                         Else
                              result = GetConnectedPositionToPolygonalUnit(unit, imagePoint, offsetPoint, drawIndex)
                         End If
                    ' An FSUnit parent uses the over-section FSUnit route when the child is on a
                    ' different row, and the plain FSUnit route otherwise. Both can delegate
                    ' further when the parent has more than one child.
                    Case DataType.FSUnit
                         Dim drawIndex As Integer = DrawRevisionHelper.GetDrawIndex(unit)
                         If IsDifferentSection(unit) Then
                              '当前单元与连接管段的所属图面不同(上下关系)
                              result = GetConnectedPositionToOverSectionFSUnit(unit, imagePoint, offsetPoint, drawIndex)
                         Else
                              result = GetConnectedPositionToFSUnit(unit, imagePoint, offsetPoint)
                         End If
                    Case Else
                         ' Nothing makes DrawConnectedLine skip this unit.
                         result = Nothing
               End Select

               Return result
          End Function

#End Region


#Region "Remove Text Overlap"

          ''' <summary>调整位置以供参考(绘制的位置)</summary>
          ''' <param name="drawPositions">已经计算好的绘制位置(已排序)</param>
          Private Sub RemoveTextOverlap(ByVal drawPositions As List(Of ConnectedInformation))
               ' Compares each label with every later label in the sorted list and shifts later
               ' ones right in place. Because a shifted label is itself used as a source later,
               ' shifts cascade along a row. For example, labels at X 100, 150 and 200 on one row
               ' first become 100, 268 and 268, then 100, 268 and 436. The list is not re-sorted
               ' after shifting.
               For sourceIndex As Integer = 0 To drawPositions.Count - 1
                    Dim sourceItem As ConnectedInformation = drawPositions(sourceIndex)
                    ' Labels without a text point or an arrow end are never moved, and they never
                    ' push others.
                    If IsValidSource(sourceItem) = False Then Continue For

                    For targetIndex As Integer = sourceIndex + 1 To drawPositions.Count - 1
                         Dim targetItem As ConnectedInformation = drawPositions(targetIndex)
                         If IsValidSource(targetItem) = False OrElse _
                            IsValidTarget(sourceItem, targetItem) = False OrElse _
                            OverlapText(sourceItem, targetItem) = False Then
                              ' A pair is fixed only when the target is valid, sits on exactly the
                              ' same text Y, and starts inside the source's reserved width.
                              Continue For
                         End If

                         '发生重合,调整修正
                         FixOverlap(sourceItem, targetItem)
                    Next targetIndex
               Next sourceIndex
          End Sub

          ''' <summary>参照物为有效区域内</summary>
          ''' <param name="source">参照物</param>
          Private Function IsValidSource(ByVal source As ConnectedInformation) As Boolean
               ' Both checks are needed because FixOverlap rewrites the text point and the arrow
               ' end together.
               If source.ConnectedPosition.TextPoint.IsEmpty Then Return False
               If source.ConnectedPosition.ArrowFinalPoint.IsEmpty Then Return False

               Return True
          End Function

          ''' <summary>修正对象是否与参照处于同一行</summary>
          ''' <param name="source">参照对象</param>
          ''' <param name="target">可能被覆盖的对象</param>
          Private Function IsValidTarget(ByVal source As ConnectedInformation, _
                                         ByVal target As ConnectedInformation) As Boolean
               ' Rows are matched by exact Y equality, so labels even 1 unit apart vertically are
               ' not treated as colliding.
               Return source.ConnectedPosition.TextPoint.Y = target.ConnectedPosition.TextPoint.Y
          End Function

          ''' <summary>获得参考点</summary>
          ''' <param name="source">参考对象</param>
          Private Function GetStandardPoint(ByVal source As ConnectedInformation) As Integer
               ' Each label is given one grid (168) of width to the right of its text X.
               Return source.ConnectedPosition.TextPoint.X + GridSize
          End Function

          ''' <summary>是否发生相互覆盖</summary>
          Private Function OverlapText(ByVal source As ConnectedInformation, _
                                       ByVal target As ConnectedInformation) As Boolean
               ' For example, a source at X 100 reserves space up to 268, so a target at X 250
               ' overlaps and one at X 268 does not.
               Return GetStandardPoint(source) > target.ConnectedPosition.TextPoint.X
          End Function

          ''' <summary>修正对象与参照发生相互覆盖后的位置</summary>
          Private Sub FixOverlap(ByVal source As ConnectedInformation, _
                                 ByVal target As ConnectedInformation)
               ' The target text moves to the end of the source's reserved width and keeps its Y.
               target.ConnectedPosition.TextPoint = New Point(GetStandardPoint(source), _
                                                              target.ConnectedPosition.TextPoint.Y)
               ' The arrow end follows the text, staying 2 units left of the new text X so the
               ' arrow still points at the label.
               target.ConnectedPosition.ArrowFinalPoint = New Point(target.ConnectedPosition.TextPoint.X - 2, _
                                                                    target.ConnectedPosition.ArrowFinalPoint.Y)
          End Sub

#End Region


#Region "GetConnectedPositionBy"

#Region "  绘制机组对象  "

          ''' <summary>获得绘制点(连接机组)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          Private Function GetConnectedPositionToOutdoor(ByVal unit As DrawItemEntity, _
                                                         ByVal imagePoint As Point, _
                                                         ByVal offsetPoint As Point) As ConnectedPosition
               ' GridSize / 28 is 6, so the line leaves the unit 6 below its top. For an indoor
               ' unit at (400,100), the points are (400,106), (400,536) and (194,536). Other unit
               ' types go straight across: (400,106) to (194,106).
               Dim positions As New PointCollection
               If unit.Type = DataType.Indoor Then
                    positions.Add(imagePoint.X, imagePoint.Y + Convert.ToInt32(GridSize / 28))
                    positions.Add(imagePoint.X, JointStartPosition.Y + Convert.ToInt32(GridSize / 28))
                    positions.Add(JointStartPosition.X, positions(1).Y)
               Else
                    positions.Add(imagePoint.X, imagePoint.Y + Convert.ToInt32(GridSize / 28))
                    positions.Add(JointStartPosition.X, positions(0).Y)
               End If

               ' No text point and no arrow are set, so connections to an outdoor parent are drawn
               ' as bare lines.
               Return New ConnectedPosition(positions, Point.Empty)
          End Function

#End Region

#Region "  绘制连接管段  "

#Region "  绘制时位于不同行  "

          ''' <summary>获得绘制点(不处于同一段的管段)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          ''' <param name="index">所在列索引</param>
          Private Function GetConnectedPositionToOverSectionUnit(ByVal unit As DrawItemEntity, _
                                                                 ByVal imagePoint As Point, _
                                                                 ByVal offsetPoint As Point, _
                                                                 ByVal index As Integer) As ConnectedPosition
               '获得绘制位置
               Dim positions As ImagePositionEntity = Me.GetImagePosition(unit)

               '计算指定集合中绘制内容所横跨的管段并用以偏移其绘制点
               Dim crossSectionCount As Integer = Me.GetDifferentSectionCount(positions)

               '获得当前页的室内最低点的Y值(该Y值即为绘制开始时的起始点,如当前管段即为所在图面的第一根,则未处理,结构起点即该点)
               Dim outdoorBottom As Integer = 0
               ' The scan goes from the last indoor row up to the first. outdoorPoint keeps the Y
               ' of the first image found that lies above this unit, and stays 0 if there is none.
               ' outdoorBottom ends up holding the largest indoor image X.
               Dim outdoorPoint As Integer = 0
               For row As Integer = _status.IndoorCountPosition.Row - 1 To 0 Step -1
                    For column As Integer = 0 To _status.IndoorCountPosition.MaxColumn - 1
                         Dim img As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(column, row)

                         '在该图面已有的机组的行的值
                         If outdoorPoint = 0 Then
                              If img.Y < imagePoint.Y Then
                                   outdoorPoint = img.Y
                              End If
                         End If

                         '最大的位置为了计算绘制开始点
                         If outdoorBottom < img.X Then outdoorBottom = img.X
                    Next column
               Next row

               Dim basicPositions As New PointCollection
               Dim actualPoint As Point = Point.Empty
               Dim stepCount As Integer = 1
               ' The start X is shifted 20 when the parent has two children, 24 when the parent is
               ' an FSUnit, and 8 otherwise.
               Dim basicX As Integer = offsetPoint.X + If(unit.Parent.MaxChildrenCount = 2, 20, If(unit.Parent.Type = DataType.FSUnit, 24, 8))
               Dim basicY As Integer = imagePoint.Y + 8
               ' Page indexes come from integer division. For example, with a page height of 1000,
               ' an offset Y of 1200 is page 1 and an image Y of 300 is page 0, so the route
               ' crosses pages.
               Dim drawDiffY As Integer = offsetPoint.Y \ _pageSize.Height
               Dim currentDiffY As Integer = imagePoint.Y \ _pageSize.Height
               Dim isDifferentPage As Boolean = drawDiffY <> currentDiffY
               ' A cross-page route has 8 points and a step count of 2. It runs across from the
               ' parent to the vertical lane, repeats that corner, and drops to the point
               ' DrawRevisionHelper.ContinuousLinePoint gives for the parent's page. It then
               ' resumes on the unit's page at page top + 336 + 8 per crossing and comes down and
               ' across into the unit.
               If isDifferentPage = True Then
                    '与当前设备不在同一页
                    stepCount = 2
                    basicPositions.Add(basicX, offsetPoint.Y + 8 * index + If(unit.Type = DataType.Joint, 6, 8))
                    ' The vertical lane X is outdoorBottom + 168 + (crossings + 2) × 8. For
                    ' example, an outdoorBottom of 500 with 1 crossing gives 692.
                    basicPositions.Add(outdoorBottom + GridSize + (crossSectionCount + 2) * 8, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, basicPositions(1).Y)
                    basicPositions.Add(basicPositions(1).X, DrawRevisionHelper.ContinuousLinePoint(_pageSize.Height, drawDiffY))
                    basicPositions.Add(imagePoint.X - 8, (imagePoint.Y \ _pageSize.Height) * _pageSize.Height + 336 + crossSectionCount * 8)
                    basicPositions.Add(basicPositions(4).X, basicY)
                    basicPositions.Add(basicPositions(5).X, basicY)
                    basicPositions.Add(imagePoint.X, basicPositions(6).Y)
               Else
                    ' A same-page route has 6 points. It goes across to the lane, down to
                    ' outdoorPoint + 336 + 8 per crossing, across to 8 left of the unit, down to
                    ' the unit's top + 8, and right into the unit.
                    basicPositions.Add(basicX, offsetPoint.Y + 8 * index + If(unit.Type = DataType.Joint, 6, 8))
                    basicPositions.Add(outdoorBottom + GridSize + (crossSectionCount + 2) * 8, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, outdoorPoint + 336 + crossSectionCount * 8)
                    basicPositions.Add(imagePoint.X - 8, basicPositions(2).Y)
                    basicPositions.Add(basicPositions(3).X, basicY)
                    basicPositions.Add(imagePoint.X, basicPositions(4).Y)
               End If

               '获得绘制文字的开始位置及横向开始绘制点
               Dim maxYIndex As Integer = basicPositions.Count - 3
               If unit.Type = DataType.Indoor Then
                    '获得室内设备绘制的左下一格的X/Y坐标
                    Dim tempIndex As Integer = If(Me.ExportType = ExportType.Pdf, -1, 2)
                    ' Indoor text sits left of the final drop. X is the corner − 84 − 8 ×
                    ' tempIndex, which is +8 for PDF and −16 otherwise. Y is the drop's bottom −
                    ' 84 − 42 − 8, so 134 above it.
                    actualPoint = New Point(basicPositions(maxYIndex).X - OffsetHalf - 8 * tempIndex, basicPositions(maxYIndex + 1).Y - Convert.ToInt32(GridSize * 0.5) - OffsetQuarter - 8)
               ElseIf isDifferentPage = True Then
                    ' On a cross-page route the text is placed at the unit's X, half a grid above
                    ' the final level.
                    actualPoint = New Point(basicPositions(basicPositions.Count - 1).X, basicPositions(maxYIndex + 1).Y - OffsetHalf)
               Else
                    ' On a same-page route the text is placed at the unit's X, half a grid below
                    ' the horizontal run that leads to the final drop.
                    actualPoint = New Point(basicPositions(basicPositions.Count - 1).X, basicPositions(maxYIndex).Y + OffsetHalf)
               End If

               '获得箭头开始点及结束点
               Dim arrowStart As Point = Point.Empty
               Dim arrowEnd As Point = Point.Empty
               ' An arrow is added only on a same-page route, and only when both the unit and its
               ' parent have a non-zero MaxChildrenCount.
               If isDifferentPage = False AndAlso _
                  unit.MaxChildrenCount <> 0 AndAlso _
                  unit.Parent.MaxChildrenCount <> 0 Then
                    ' The arrow starts at the middle of the final drop. For example, a drop from Y
                    ' 400 to 480 starts the arrow at Y 440.
                    arrowStart = New Point(basicPositions(maxYIndex).X, basicPositions(maxYIndex).Y + Convert.ToInt32((basicPositions(maxYIndex + 1).Y - basicPositions(maxYIndex).Y) / 2))
                    arrowEnd = New Point(actualPoint.X - 8, actualPoint.Y + 8)
               End If

               '计算绘制位置(返回)
               Return New ConnectedPosition(basicPositions, stepCount, actualPoint, arrowStart, arrowEnd)
          End Function

#End Region

#Region "  绘制时处于同一行  "

          ''' <summary>获得绘制点(不处于同一段且连接到机组外的管段)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          ''' <param name="index">所在列索引</param>
          Private Function GetConnectedPositionToOverSectionFSUnit(ByVal unit As DrawItemEntity, _
                                                                   ByVal imagePoint As Point, _
                                                                   ByVal offsetPoint As Point, _
                                                                   ByVal index As Integer) As ConnectedPosition
               '#2010/10/23 会签修改-绘制位置的更改-假如当前绘制对象末尾存在一个FSUnit在同一页上,即不同列时。
               If unit.Parent.MaxChildrenCount <> 1 Then
                    '若该单元不是FSUnit的最后一个Joint单元，则绘制分岐断开地址，并连接辅助机组
                    Return GetConnectedPositionToOverSectionUnit(unit, imagePoint, offsetPoint, index)
               End If

               Dim positions As ImagePositionEntity = Me.GetImagePosition(unit)
               Dim crossSectionCount As Integer = Me.GetDifferentSectionCount(positions)
               Dim outdoorBottom As Integer = 0
               Dim outdoorPoint As Integer = 0
               For row As Integer = _status.IndoorCountPosition.Row - 1 To 0 Step -1
                    For column As Integer = 0 To _status.IndoorCountPosition.MaxColumn - 1
                         Dim img As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(column, row)

                         '在该图面已有的机组的行的值
                         If outdoorPoint = 0 Then
                              If img.Y < imagePoint.Y Then
                                   outdoorPoint = img.Y
                              End If
                         End If

                         '最大的位置为了计算绘制开始点
                         If outdoorBottom < img.X Then outdoorBottom = img.X
                    Next column
               Next row

               Dim basicPositions As New PointCollection
               Dim actualPoint As Point = Point.Empty
               Dim stepCount As Integer = 1
               ' Unlike the joint version, the start X is always offset 8 and the vertical lane X
               ' adds only 8 per crossing, without the two extra lanes.
               Dim basicX As Integer = offsetPoint.X + 8
               Dim basicY As Integer = imagePoint.Y + 8
               Dim drawDiffY As Integer = offsetPoint.Y \ _pageSize.Height
               Dim currentDiffY As Integer = imagePoint.Y \ _pageSize.Height
               Dim isDifferentPage As Boolean = drawDiffY <> currentDiffY
               If isDifferentPage = True Then
                    '与当前设备不在同一页
                    stepCount = 2
                    basicPositions.Add(basicX, offsetPoint.Y + 8 * index + If(unit.Type = DataType.Joint, 6, 8))
                    basicPositions.Add(outdoorBottom + GridSize + crossSectionCount * 8, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, basicPositions(1).Y)
                    basicPositions.Add(basicPositions(1).X, DrawRevisionHelper.ContinuousLinePoint(_pageSize.Height, drawDiffY))
                    basicPositions.Add(imagePoint.X - 8, (imagePoint.Y \ _pageSize.Height) * _pageSize.Height + 336 + crossSectionCount * 8)
                    basicPositions.Add(basicPositions(4).X, basicY)
                    basicPositions.Add(basicPositions(5).X, basicY)
                    basicPositions.Add(imagePoint.X, basicPositions(6).Y)
               Else
                    '同一折返时的计算
                    basicPositions.Add(basicX, offsetPoint.Y + 8 * (index + 1))
                    basicPositions.Add(outdoorBottom + GridSize + crossSectionCount * 8, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, outdoorPoint + 336 + crossSectionCount * 8)
                    basicPositions.Add(imagePoint.X - 8, basicPositions(2).Y)
                    basicPositions.Add(basicPositions(3).X, basicY)
                    basicPositions.Add(imagePoint.X, basicPositions(4).Y)
               End If

               Dim maxYIndex As Integer = basicPositions.Count - 3
               If unit.Type = DataType.Indoor Then
                    Dim tempIndex As Integer = If(Me.ExportType = ExportType.Pdf, -1, 2)
                    actualPoint = New Point(basicPositions(maxYIndex).X - OffsetHalf - 8 * tempIndex, basicPositions(maxYIndex + 1).Y - Convert.ToInt32(GridSize * 0.5) - OffsetQuarter - 8)
               Else
                    ' Non-indoor text sits a quarter grid right of, and half a grid below, the
                    ' corner before the final drop.
                    actualPoint = New Point(basicPositions(maxYIndex).X + OffsetQuarter, basicPositions(maxYIndex).Y + OffsetHalf)
               End If

               Dim arrowStart As Point = Point.Empty
               Dim arrowEnd As Point = Point.Empty
               ' The parent is always an FSUnit here, so only joint children on the same page get
               ' an arrow.
               If isDifferentPage = False AndAlso _
                  unit.Type = DataType.Joint AndAlso _
                  unit.Parent.Type = DataType.FSUnit Then
                    arrowStart = New Point(basicPositions(maxYIndex).X, basicPositions(maxYIndex).Y + Convert.ToInt32((basicPositions(maxYIndex + 1).Y - basicPositions(maxYIndex).Y) / 2))
                    arrowEnd = New Point(actualPoint.X - 8, actualPoint.Y + 8)
               End If

               Return New ConnectedPosition(basicPositions, stepCount, actualPoint, arrowStart, arrowEnd)
          End Function

#End Region

#Region "  无断开地址连接管段  "

          ''' <summary>获得绘制点(该管段下方没有有其他的管段与之连接)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          Private Function GetConnectedPositionToDirectUnit(ByVal unit As DrawItemEntity, _
                                                            ByVal imagePoint As Point, _
                                                            ByVal offsetPoint As Point) As ConnectedPosition
               '获得连接线的基准点,此时应该保证合流的单元为直接绘制
               Dim isDoubleLine As Boolean = unit.Parent.MaxChildrenCount = 2

               '绘制坐标
               Dim basicX As Integer = offsetPoint.X + If(isDoubleLine, 20, 8)
               ' A two-child parent starts 20 right and 8 down from the offset point. Otherwise
               ' the start is 8 right and 6 down.
               Dim basicY As Integer = offsetPoint.Y + If(isDoubleLine, 8, 6)
               Dim basicPositions As New PointCollection
               basicPositions.Add(basicX, basicY)
               ' The direct route is a single horizontal segment that ends 4 past the unit's left
               ' edge.
               basicPositions.Add(imagePoint.X + 4, basicPositions(0).Y)

               '获得当前绘制对象的Image并搜索该站在同一行的第一个设备
               '位于相同行的第一个对象的Image
               Dim currentImagePosition As ImagePositionEntity = _status.JointImagePosition.GetImagePosition(unit.No)
               Dim searchedImagePosition As ImagePositionEntity = currentImagePosition
               For Each position As ImagePositionEntity In _status.JointImagePosition
                    If unit.No = position.No Then Continue For

                    If currentImagePosition.Row = position.Row AndAlso _
                              searchedImagePosition.Y > position.Y Then
                         searchedImagePosition = position
                    End If
               Next position

               '获得绘制坐标
               Dim actualPoint As New Point(imagePoint.X, searchedImagePosition.Y - 16)

               '箭头的开始点坐标及结束点坐标
               Dim arrowStart As Point = Point.Empty
               Dim arrowEnd As Point = Point.Empty
               ' Only joint or FSUnit children get an arrow. It runs from 16 left of the text
               ' along the line level to 2 left of and 8 above the text point.
               If unit.Parent.Type = DataType.Joint Then
                    '当前管段的所属父类为Joint
                    If unit.Type = DataType.Joint OrElse unit.Type = DataType.FSUnit Then
                         arrowStart = New Point(actualPoint.X - 16, basicPositions(0).Y)
                         arrowEnd = New Point(actualPoint.X - 2, actualPoint.Y - 8)
                    End If
               End If

               '返回
               Return New ConnectedPosition(basicPositions, 1, actualPoint, arrowStart, arrowEnd)
          End Function

#End Region

#Region "  整个图面只有一个连接管段  "

          ''' <summary>获得绘制点(该图面只存在一个连接管段)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          Private Function GetConnectedPositionToPolygonalUnit(ByVal unit As DrawItemEntity, _
                                                               ByVal imagePoint As Point, _
                                                               ByVal offsetPoint As Point, _
                                                               ByVal index As Integer) As ConnectedPosition
               '是否为直绘
               Dim isDoubleLine As Boolean = unit.Parent.Type = DataType.Joint AndAlso unit.Parent.MaxChildrenCount = 2
               '计算连接点坐标
               Dim basicX As Integer = offsetPoint.X + If(isDoubleLine, 20, 8)
               Dim basicY As Integer = imagePoint.Y + If(isDoubleLine, 8, 8)
               Dim basicPositions As New PointCollection

               '获得文字的开始位置及横向开始绘制点
               Dim actualPoint As Point = Point.Empty

               '计算该单元所有的绘制点
               If unit.Parent.Type = DataType.FSUnit Then
                    If unit.Parent.MaxChildrenCount = index + 1 Then
                         basicPositions.Add(basicX + 16, offsetPoint.Y + 8 * (index + 1))
                    Else
                         Dim relationImg As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.Parent.No)
                         basicPositions.Add(relationImg.Right, offsetPoint.Y + 8 * (index + 1))
                    End If
               Else
                    basicPositions.Add(basicX, offsetPoint.Y + 8 * (index + 1))
               End If

               ' The route is built from the parent side toward the unit and reversed at the end.
               If unit.Type = DataType.FSUnit Then
                    Dim fsUnitImagePosition As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.No)
                    ' An old-model FSUnit whose last child is a joint is entered from the side at
                    ' its left edge. Otherwise the line runs to the FSUnit's horizontal centre and
                    ' then to its top edge.
                    If DirectCast(unit.DrawUnit, FSUnitDetails).IsNewModel = False AndAlso _
                              unit.LastChild.Type = DataType.Joint Then
                         basicPositions.Add(fsUnitImagePosition.X, basicPositions(0).Y)
                    Else
                         basicPositions.Add(fsUnitImagePosition.X + Convert.ToInt32(fsUnitImagePosition.Width / 2), basicPositions(0).Y)
                         basicPositions.Add(basicPositions(1).X, fsUnitImagePosition.Y)
                    End If
               ElseIf unit.Parent.Type = DataType.FSUnit Then
                    Dim parentImagePosition As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.Parent.No)
                    ' Taking the larger X keeps the drop from starting inside the parent FSUnit's
                    ' box.
                    Dim x As Integer = Math.Max(imagePoint.X - 8, parentImagePosition.Right)
                    basicPositions.Add(x, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, basicY)
                    ' After the drop to the unit's top + 8, the line turns right for 12, ending 4
                    ' past the unit's left edge.
                    basicPositions.Add(basicPositions(2).X + 8 + 4, basicPositions(2).Y)

                    If unit.Parent.MaxChildrenCount = index + 1 Then
                         ' For the last child, a point at the parent's top is prepended so the
                         ' line visibly leaves the parent box first. This shifts every later index
                         ' by one.
                         basicPositions.Insert(0, New Point(basicPositions(0).X, parentImagePosition.Y))
                    End If
               Else
                    basicPositions.Add(imagePoint.X - 8, basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, basicY)
                    basicPositions.Add(basicPositions(2).X + 8 + 4, basicPositions(2).Y)
               End If

               Dim stepCount As Integer = 1
               Dim arrowStart As Point = Point.Empty
               Dim arrowEnd As Point = Point.Empty

               '设定对齐方式
               Dim alignment As ObjectHAlignments = ObjectHAlignments.Left

               '获得Y值对应集合最大的索引(该索引代表对应Y值最多的Index)
               Dim drawYIndex As Integer = basicPositions.Count - 3

               '计算文字的绘制位置
               If unit.Type = DataType.Indoor Then
                    Dim index2 As Integer = If(Me.ExportType = ExportType.Pdf, -1, 1)
                    ' OffsetQuarter × 1.5 is 63. The text X is the corner − 63 − 8 × index2, which
                    ' is +8 for PDF and −8 otherwise. Y is the bottom of the drop.
                    actualPoint = New Point(basicPositions(drawYIndex).X - Convert.ToInt32(OffsetQuarter * 1.5) - 8 * index2, basicPositions(drawYIndex + 1).Y)
               ElseIf unit.Type = DataType.Joint Then
                    '与下一个单元在同一行
                    Dim currentImagePosition As ImagePositionEntity = _status.JointImagePosition.GetImagePosition(unit.No)
                    Dim searchedImagePosition As ImagePositionEntity = currentImagePosition
                    For Each position As ImagePositionEntity In _status.JointImagePosition
                         If unit.No = position.No Then Continue For

                         If currentImagePosition.Row = position.Row AndAlso _
                                   searchedImagePosition.Y > position.Y Then
                              searchedImagePosition = position
                         End If
                    Next position

                    actualPoint = New Point(imagePoint.X, searchedImagePosition.Y - 16)

                    '二单元连接时的计算点跳转计算,
                    arrowStart = New Point(basicPositions(1).X - 2, basicPositions(1).Y)
                    arrowEnd = New Point(actualPoint.X - 2, actualPoint.Y - 8)
               ElseIf unit.Type = DataType.FSUnit Then
                    '当辅机是唯一一个节点时,需要的计算
                    If DirectCast(unit.DrawUnit, FSUnitDetails).IsNewModel OrElse _
                         (unit.ChildrenCount = 1 AndAlso unit.LastChild.Type = DataType.Joint) Then


                         Dim currentImagePosition As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.No)
                         Dim searchedImagePosition As ImagePositionEntity = currentImagePosition
                         For Each position As ImagePositionEntity In _status.JointImagePosition
                              If unit.No = position.No Then Continue For

                              If currentImagePosition.Row = position.Row AndAlso _
                                        searchedImagePosition.Y > position.Y Then
                                   searchedImagePosition = position
                              End If
                         Next position

                         actualPoint = New Point(imagePoint.X, searchedImagePosition.Y - 16)
                         arrowStart = New Point(imagePoint.X - 8, basicPositions(1).Y)
                         arrowEnd = New Point(actualPoint.X - 2, actualPoint.Y - 8)
                    Else
                         ' Any other FSUnit gets right-aligned text ending 8 left of its image and
                         ' vertically centred on it, so the text extends away from the box.
                         Dim fsUnitImagePosition As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.No)
                         actualPoint = New Point(fsUnitImagePosition.X - 8, fsUnitImagePosition.Bottom - Convert.ToInt32(fsUnitImagePosition.Height / 2))
                         alignment = ObjectHAlignments.Right
                    End If
               End If

               '基准点翻转
               basicPositions.Reverse()

               '返回
               Return New ConnectedPosition(basicPositions, stepCount, actualPoint, arrowStart, arrowEnd, alignment)
          End Function

#End Region

#Region "  绘制辅机  "

          ''' <summary>获得绘制点(辅机--连接管段)</summary>
          ''' <param name="unit">绘制对象设备</param>
          ''' <param name="imagePoint">当前设备的左上角点</param>
          Private Function GetConnectedPositionToFSUnit(ByVal unit As DrawItemEntity, _
                                                        ByVal imagePoint As Point, _
                                                        ByVal offsetPoint As Point) As ConnectedPosition

               '辅机的矩形区域
               Dim parentImagePosition As ImagePositionEntity = _status.FSUnitImagePosition.GetImagePosition(unit.Parent.No)
               Dim basicPositions As New PointCollection

               '是否需要断开地址等
               Dim drawIndex As Integer = DrawRevisionHelper.GetDrawIndex(unit)
               ' A multi-child parent is handled by the polygonal route using the child's draw
               ' index, so the lane and start-X rules for FSUnit siblings apply.
               If unit.Parent.MaxChildrenCount <> 1 Then
                    '当该单元不是FSUnit的最后一个Joint单元,则绘制多分岐断开地址
                    '并连接辅机
                    Return GetConnectedPositionToPolygonalUnit(unit, imagePoint, offsetPoint, drawIndex)
               End If

               '基准点计算
               basicPositions.Add(imagePoint.X, imagePoint.Y + 8)
               If unit.Type = DataType.Joint Then
                    basicPositions.Add(parentImagePosition.Right, basicPositions(0).Y)
               Else
                    basicPositions.Add(parentImagePosition.X + Convert.ToInt32(parentImagePosition.Width / 2), basicPositions(0).Y)
                    basicPositions.Add(basicPositions(1).X, parentImagePosition.Y + parentImagePosition.Height)
               End If

               Dim stepCount As Integer = 1
               Dim arrowStart As Point = Point.Empty
               Dim arrowEnd As Point = Point.Empty

               '计算文字的绘制位置
               Dim maxYIndex As Integer = basicPositions.Count - 3
               Dim actualPoint As Point = Point.Empty
               If unit.Type = DataType.Indoor Then
                    ' The text X is the start − 63 − 8 × index2: −71 for PDF and −87 otherwise.
                    Dim index2 As Integer = If(Me.ExportType = ExportType.Pdf, 1, 3)
                    actualPoint = New Point(basicPositions(maxYIndex).X - Convert.ToInt32(OffsetQuarter * 1.5) - 8 * index2, basicPositions(maxYIndex + 1).Y)
               ElseIf unit.Type = DataType.Joint Then
                    '与下一个单元在同一行
                    Dim currentImagePosition As ImagePositionEntity = _status.JointImagePosition.GetImagePosition(unit.No)
                    Dim searchedImagePosition As ImagePositionEntity = currentImagePosition
                    For Each position As ImagePositionEntity In _status.JointImagePosition
                         If unit.No = position.No Then Continue For

                         If currentImagePosition.Row = position.Row AndAlso _
                                   searchedImagePosition.Y > position.Y Then
                              searchedImagePosition = position
                         End If
                    Next position

                    ' This is the same same-row baseline rule as for joints elsewhere: 16 above
                    ' the highest joint image in the row.
                    actualPoint = New Point(imagePoint.X, searchedImagePosition.Y - 16)

                    arrowStart = New Point(basicPositions(1).X - 2, basicPositions(1).Y)
                    arrowEnd = New Point(actualPoint.X - 2, actualPoint.Y - 8)
               End If

               '基准点翻转
               basicPositions.Reverse()

               '返回
               Return New ConnectedPosition(basicPositions, stepCount, actualPoint, arrowStart, arrowEnd)
          End Function

#End Region

#End Region

#End Region

#Region "对象转换-ImagePosition"

          ''' <summary>获得对应对象的绘制位置</summary>
          ''' <param name="unit">绘制对象设备</param>
          Private Function GetImagePosition(ByVal unit As DrawItemEntity) As ImagePositionEntity
               ' Returns Nothing for any other unit type. IsDifferentSection treats that as the
               ' same section.
               Select Case unit.Type
                    Case DataType.Joint
                         Return _status.JointImagePosition.GetImagePosition(unit.No)
                    Case DataType.Indoor
                         Return _status.IndoorImagePositions.GetImagePosition(unit.No)
                    Case DataType.FSUnit
                         Return _status.FSUnitImagePosition.GetImagePosition(unit.No)
                    Case Else
                         Return Nothing
               End Select
          End Function


#End Region

#Region "计算绘制的直线所横贯的段数"

          ''' <summary>获得跨图面的管段数</summary>
          ''' <param name="imagePosition">绘制的位置</param>
          Private Function GetDifferentSectionCount(ByVal imagePosition As ImagePositionEntity) As Integer
               '计算Count
               Dim count As Integer = 0

               '将所有的ImageCollection放置在一个集合中
               For Each positions As ImagePositionCollection In _
                         New ImagePositionCollection() {_status.IndoorImagePositions, _status.JointImagePosition, _status.FSUnitImagePosition}
                    '在该循环中计算跨图面的管段数
                    For Each position As ImagePositionEntity In positions
                         ' The unit is fetched from the lineage through the DrawKey held in the
                         ' matching settings table.
                         Dim unit As DrawItemEntity = _lineage(GetDrawKey(positions, position))
                         If position.X < imagePosition.X AndAlso _
                                   imagePosition.Row = position.Row AndAlso _
                                   Me.IsDifferentSection(unit) Then
                              '如果该Image的X位置小于计算的Image的X位置,并且为同一行,计算
                              '那么则表示+1个段数
                              count += 1
                         End If
                    Next position
               Next positions

               Return count
          End Function

          ''' <summary> 获得字典文件的KEY</summary>
          ''' <param name="collection">绘制的集合</param>
          ''' <param name="position">绘制的位置</param>
          Private Function GetDrawKey(ByVal collection As ImagePositionCollection, _
                                      ByVal position As ImagePositionEntity) As String
               ' Collections are matched by reference, not by content. A collection that is none
               ' of the three gives an empty key.
               If collection Is _status.IndoorImagePositions Then
                    Return Settings.ZoneSetting.GetIndoorSetting(position.No).DrawKey
               ElseIf collection Is _status.JointImagePosition Then
                    Return Settings.JointSettings.GetJointSetting(position.No).DrawKey
               ElseIf collection Is _status.FSUnitImagePosition Then
                    Return Settings.FSUnitSettings.GetFSUnitSetting(position.No).DrawKey
               Else
                    Return String.Empty
               End If
          End Function

#End Region

#Region "判断是否位于不同的段"

          ''' <summary>获得父级对象所在段&lt;-&gt;当前单元是否不相同</summary>
          ''' <param name="unit">绘制对象设备</param>
          Private Function IsDifferentSection(ByVal unit As DrawItemEntity) As Boolean
               ' A unit with no parent, or whose parent has a MaxChildrenCount of 0, never counts
               ' as crossing sections.
               If unit.Parent Is Nothing OrElse _
                  unit.Parent.MaxChildrenCount = 0 Then Return False

               '获得Image
               Dim parentImagePosition As ImagePositionEntity = GetImagePosition(unit.Parent)
               ' Only indoor, joint and FSUnit units have image positions. For any other type the
               ' rows cannot be compared, so false is returned.
               If parentImagePosition Is Nothing Then Return False
               Dim imagePosition = GetImagePosition(unit)
               If imagePosition Is Nothing Then Return False

               '比较行是否不同
               Return parentImagePosition.Row <> imagePosition.Row
          End Function

#End Region

     End Class
End Namespace
