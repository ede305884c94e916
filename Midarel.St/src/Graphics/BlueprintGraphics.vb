' Lays out a unit tree onto a DesignDraw canvas and draws it: the outdoor unit first, then joints,
' FS units and indoor units walked depth first, then piping lines, an optional central controller,
' the frame and annotations. Draw runs the whole sequence. It loads the drawing settings, sizes
' the canvas by page count and creates one BluePrintStatus that every element object shares and
' records positions into. DrawChildUnit, DrawJointUnit and DrawFSUnit call each other down the
' tree and move a ByRef cursor point; indoor units are only placed into rows during that walk and
' are drawn afterwards in sorted order. ReplaceObject finally moves everything, and scales small
' layouts, to fit the frame.
Imports Midarel.St.Entity

Namespace Graphics

    Public Class BlueprintGraphics
        Inherits AbstractGraphics

#Region "コンストラクタ"

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New(ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)
            ' ExportType selects which document entry GetDrawing checks for monochrome and which
            ' entry GetDefaultDrawing returns.
            Me.ExportType = ExportType.Pdf
        End Sub

#End Region

#Region "フィールド"

        ''' <summary>
        ''' 方眼サイズ
        ''' </summary>
        ''' <remarks></remarks>
        Protected Const GridSize As Integer = 168

        ''' <summary>
        ''' 最大ユニット列数
        ''' </summary>
        ''' <remarks></remarks>
        Protected Const MaxCol As Integer = 12

        Private Const JointStartPosition As Integer = 194
        ''' <summary>
        ''' Must be set through Unit before Draw, which dereferences it without a check.
        ''' </summary>
        Private _unit As DrawLineageEntity
        Private _drawing As Midarel.St.Entity.DrawingEntity
        ''' <summary>
        ''' Recreated by Initialize on each Draw and handed to every element object, so positions
        ''' recorded by one element are visible to the others and to the layout code here.
        ''' </summary>
        Private _status As BluePrintStatus
        Private _jointElement As Elements.Blueprint.JointElement
        Private _indoorElement As Elements.Blueprint.IndoorElement
        Private _fsUnitElement As Elements.Blueprint.FSUnitElement
        Private _remoteControlElement As Elements.Blueprint.RemoteControlElement
        Private _connectElement As Elements.Blueprint.ConnectElement

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' 方眼四半分のオフセット
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property OffsetQuarter() As Integer
            Get
                ' 168 / 4.0 gives 42. This is the step used for joint and FS shifts and for the
                ' per-level pull-back in DrawChildUnit.
                Return Convert.ToInt32(GridSize / 4.0)
            End Get
        End Property

#End Region

#Region "設定"

        ''' <summary>
        ''' 設計ユニットの設定
        ''' </summary>
        ''' <value>設計ユニット</value>
        ''' <remarks></remarks>
        Public WriteOnly Property Unit() As DrawLineageEntity
            Set(value As DrawLineageEntity)
                Me._unit = value
            End Set
        End Property

#End Region

#Region "概略図描画"

        ''' <summary>
        ''' 概略図描画
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub Initialize(ByVal count As Integer)
            ''■おまじない
            DesignDraw.ObjectRemoveAll()
            DesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixels
            Dim size As Size = Me.GetPageSize()

            ' Pages hold 24 indoor units, so the count rounds up. 25 gives 1 and a remainder, so 2
            ' pages; 24 gives exactly 1; 0 gives 0 with no remainder, so the ElseIf still forces 1
            ' page.
            Dim pageCount = count \ 24

            If count Mod 24 > 0 Then
                pageCount += 1
            ElseIf pageCount = 0 Then
                pageCount = 1
            End If

            ''페이지 카운트 만큼 높이 조정
            DesignDraw.DesignWidth = size.Width
            ' The canvas is stacked vertically, one page height per page, which matches the page
            ' jump DrawChildUnit makes when a row fills.
            DesignDraw.DesignHeight = size.Height * pageCount
            DesignDraw.ShortcutMenu = False

            ' A fresh status per Draw, so nothing from an earlier run stays in the position
            ' collections.
            Me._status = New BluePrintStatus(12)
        End Sub

        ''' <summary>
        ''' 素子の初期化
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitializeElement()
            ' Elements are built after Initialize because they capture the new _status and
            ' _drawing. The page size is read here, so _drawing must already be loaded.
            Me._indoorElement = New Elements.Blueprint.IndoorElement(Me, Me._drawing, Me._status, Me.GetPageSize())
            Me._indoorElement.CapacityUnit = Me.Settings.OptionSetting.View.CapacityUnit
            Me._jointElement = New Elements.Blueprint.JointElement(Me, Me._drawing, Me._status)
            Me._fsUnitElement = New Elements.Blueprint.FSUnitElement(Me, Me._drawing, Me._status)
            Me._remoteControlElement = New Elements.Blueprint.RemoteControlElement(Me, Me._drawing, Me._status)
            ' The delegate lets the connect element fetch the document settings lazily through the
            ' cached lookup in GetDefaultDrawing.
            Me._connectElement = New Elements.Blueprint.ConnectElement(Me, Me._drawing, Me._unit, Me._status, Me.GetPageSize(), AddressOf Me.GetDefaultDrawing)
        End Sub

        ''' <summary>
        ''' 描画
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub Draw()
            ' The Finally block makes EndUpdate run even when a step throws, so the canvas is
            ' never left in update mode.
            Try
                DesignDraw.BeginUpdate()
                ' Loaded before Initialize, because GetPageSize reads _drawing and caches the
                ' first result it computes.
                Me._drawing = Me.GetDrawing()
                Initialize(Me._unit.GetTargetTypeCount(DataType.Indoor))
                Me.InitializeElement()

                ''室外機描画
                Me.DrawOutdoorUnit(Me._unit.First)

                ''関数を呼び出しつつ描画部品を設置する。
                Dim offset As New Point(300, 530)
                ' Point is a structure, so the same local acts as both the ByRef cursor, which the
                ' recursion moves, and a ByVal copy of the starting parent anchor.
                Me.DrawChildUnit(Me._unit.First, offset, offset)

                ''未描画の室内機を最後の行に並べる
                Me._status.AlignIndoorHigh()

                ''「_status.IndoorImagePositions」をソートする。
                Me._status.IndoorImagePositions.Sort()

                ''ドローアイテムのソートされたリストを取得
                Dim indoorList = Me.GetIndoorDrawItemSortbyDrawOrder()
                ' Positions were sorted just above, so this list follows draw order. Before each
                ' indoor unit is drawn, the status gets the unit at the next sorted position as
                ' NextIndoor, or Nothing for the last unit, and PrevIndoor is updated after
                ' drawing so that the next iteration sees it. If the next position has no indoor
                ' setting, NextIndoor keeps its previous value.
                For i = 0 To indoorList.Count - 1
                    If i <> indoorList.Count - 1 Then

                        Dim nextSetting = Me.Settings.ZoneSetting.GetIndoorSetting(Me._status.IndoorImagePositions(i + 1).No)
                        If nextSetting IsNot Nothing Then
                            Dim nextDraw As DrawItemEntity = Me._unit(nextSetting.DrawKey)
                            Me._status.NextIndoor = nextDraw.DrawUnit
                        End If
                    Else
                        Me._status.NextIndoor = Nothing
                    End If

                    Dim item = indoorList(i)
                    Me.DrawIndoorUnit(item, indoorList)
                    Me._status.PrevIndoor = item.DrawUnit
                Next

                ''室内機から親への配管の描画
                If Me.Settings.OptionSetting.IsOutputPiping Then
                    ' Runs only after every indoor unit is drawn, because the lines use the final
                    ' positions recorded in _status.
                    Me.DrawToParentLine(indoorList)
                End If

                Dim output = Me.Settings.OptionSetting.Output
                If output.CentralControllerCheck = True Then
                    'セントラルコントローラーの描画
                    Dim centralControllerElement As New Elements.Blueprint.ControllerElement(Me, Me._drawing, Me._unit)
                    centralControllerElement.Draw()
                End If

                ''オブジェクトの配置
                Me.ReplaceObject()

                ' The frame and annotations are added after ReplaceObject, so the move and scaling
                ' there do not apply to them.
                If Me.IsDrawFrame = True Then
                    ''枠追加
                    Me.DrawFrame()
                End If

                ''アノテーションを描画
                Me.DrawAnnotation()
                ' Left inside the Try so that EndUpdate still follows it.
                Me.FinalizeDesign()

            Finally
                DesignDraw.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 屋内ユニットのドローアイテムのリストをドローオーダーでソートした状態で取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetIndoorDrawItemSortbyDrawOrder() As List(Of DrawItemEntity)
            ' Walks the sorted image positions and maps each position's No through the zone indoor
            ' setting to the DrawKey that indexes _unit. Positions with no indoor setting are
            ' skipped, so the result can be shorter than the position list.
            Dim IndoorList As New List(Of DrawItemEntity)
            For i = 0 To Me._status.IndoorImagePositions.Count - 1
                Dim imagePosition = Me._status.IndoorImagePositions(i)
                Dim indoorSetting = Me.Settings.ZoneSetting.GetIndoorSetting(imagePosition.No)
                If indoorSetting Is Nothing = False Then
                    IndoorList.Add(Me._unit(indoorSetting.DrawKey))
                End If
            Next
            Return IndoorList
        End Function

        ''' <summary>
        ''' 室外機の描画
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawOutdoorUnit(ByVal unit As DrawItemEntity)
            ' A new outdoor element is created on each call. Unlike the other elements it is not
            ' given _status.
            Dim element As New Elements.Blueprint.OutdoorElement(Me, _drawing, AddressOf Me.GetDefaultDrawing)
            element.Draw(unit)
        End Sub

        ''' <summary>
        ''' 室内機の描画
        ''' </summary>
        ''' <param name="unit">描画ユニット</param>
        ''' <param name="indoorList"></param>
        ''' <remarks></remarks>
        Private Sub DrawIndoorUnit(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity))
            Threading.Thread.Sleep(1) ' なくすと表示されない部品がある。
            Me._indoorElement.Draw(unit)
            ' The position recorded during layout gives the bounds used to place this unit's
            ' remote control.
            Dim indoorImagePosition = Me._status.IndoorImagePositions.GetImagePosition(unit.No)
            Dim indoorBounds = New Rectangle(indoorImagePosition.X, indoorImagePosition.Y, indoorImagePosition.Width, indoorImagePosition.Height)
            Me.DrawRemoteControlUnit(unit, indoorList, indoorBounds)
        End Sub

        ''' <summary>
        ''' FSユニットの描画
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawFSUnit(ByVal unit As DrawItemEntity, ByRef imagePoint As Point, ByVal offsetPoint As Point)
            Threading.Thread.Sleep(1) ' なくすと表示されない部品がある。
            Me._fsUnitElement.Draw(unit, imagePoint, offsetPoint)
            ' Shifts the cursor by a quarter grid (42) unless the FS unit allows exactly one child
            ' and does not hold a single joint child. GetToIndoorLevel counts levels by the same
            ' test, so the two must change together.
            If unit.MaxChildrenCount <> 1 OrElse (unit.ChildrenCount = 1 AndAlso unit.LastChild.Type = DataType.Joint) Then
                imagePoint.Offset(Me.OffsetQuarter, 0)
            End If
            Dim fsImagePosition As ImagePositionEntity = Me._status.FSUnitImagePosition.GetImagePosition(unit.No)
            ' The FS unit's recorded position becomes the parent anchor for its children, while
            ' the cursor keeps moving through the caller's ByRef variable.
            Me.DrawChildUnit(unit, imagePoint, fsImagePosition.GetImagePoint())

        End Sub

        ''' <summary>
        ''' 関数を呼び出しつつ描画部品を設置する。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <param name="imagePoint"></param>
        ''' <param name="offsetPoint"></param>
        ''' <remarks></remarks>
        Private Sub DrawChildUnit(ByVal unit As DrawItemEntity, ByRef imagePoint As Point, ByVal offsetPoint As Point)
            Threading.Thread.Sleep(1) ' なくすと表示されない部品がある。
            Dim offsetQ = Convert.ToInt32(GridSize / 4.0)

            ' Dummy children take no space and are dropped before ordering.
            Dim children As List(Of DrawItemEntity) = unit.Children.Where(Function(child As DrawItemEntity) Not child.Type = DataType.Dummy).ToList()
            Dim jointIndoor = children.Partition(Function(child As DrawItemEntity) child.Type = DataType.Indoor)
            Dim jointIndoorSort As New List(Of DrawItemEntity)
            ' Both groups from Partition are appended in turn: Item1 ordered by Index, then Item2
            ' ordered by FirstUnitColumn with Index breaking ties, since tuples compare element by
            ' element.
            jointIndoorSort.AddRange(jointIndoor.Item1.OrderBy(Function(s) s.Index))
            jointIndoorSort.AddRange(jointIndoor.Item2.OrderBy(Function(s) Tuple.Create(s.FirstUnitColumn(), s.Index)))

            ''▼描画時　親が一番右のサブ群になった場合　末端の子供はその親を含めて一番右に描画する▼''
            For Each child In jointIndoorSort
                Select Case child.Type
                    Case DataType.Joint
                        Me._status.SetJointPosition(Me._status.JointCountPosition.Column, Me._status.IndoorCountPosition.Row)
                        ' When a joint follows an indoor unit in an unfinished row, the cursor is
                        ' pulled left by 42 for each level down to the nearest indoor. The test
                        ' reduces to level × 42 < 168, so levels 1 to 3 shift (level 2 moves it
                        ' 84) and level 4 or more does not shift.
                        If Me._status.Drawn = DataType.Indoor AndAlso Me._status.IndoorCountPosition.Column <> 0 Then
                            Dim indoorMidPosition As Integer = Me._status.IndoorImagePositions(Me._status.IndoorImagePositions.Count - 1).X + GridSize
                            Dim toIndoorLevel As Integer = Me.GetToIndoorLevel(child, 0)

                            If Me._status.IndoorImagePositions(Me._status.IndoorImagePositions.Count - 1).X < indoorMidPosition - (toIndoorLevel * offsetQ) Then
                                imagePoint.Offset(-1 * toIndoorLevel * offsetQ, 0)
                            End If

                        End If
                        Me._status.Drawn = child.Type

                        '' 関数を呼び出しつつ描画部品を設置する。
                        Me.DrawJointUnit(child, imagePoint, offsetPoint)

                    Case DataType.Indoor

                        ' Y starts at 0 and is levelled below with the rest of the row. The parent
                        ' anchor offsetPoint is stored with the position for later line drawing.
                        Dim indoorImagePoint = New ImagePositionEntity(child.No, imagePoint.X, 0, offsetPoint.X, offsetPoint.Y)
                        indoorImagePoint.Column = Me._status.IndoorCountPosition.Column
                        indoorImagePoint.Row = Me._status.IndoorCountPosition.Row
                        Me._status.IndoorImagePositions.Add(indoorImagePoint)
                        Me._status.SetIndoorPosition(Me._status.IndoorCountPosition.Column + 1, Me._status.IndoorCountPosition.Row)

                        imagePoint.Offset(GridSize, 0)
                        ' The row's Y is the largest of the cursor Y + 168, the lowest indoor
                        ' already in the row, the lowest joint in the row + 84 and the lowest FS
                        ' unit in the row + 105 (42 × 2.5). This keeps indoor units below every
                        ' branch point drawn above them.
                        Dim y = imagePoint.Y + GridSize
                        Dim y2 = Me._status.IndoorImagePositions.GetMostBottomPosition(0, Me._status.IndoorCountPosition.Column - 1, Me._status.IndoorCountPosition.Row)
                        y = Math.Max(y, y2)
                        Dim y3 = Me._status.JointImagePosition.GetMostBottomPosition(Me._status.IndoorCountPosition.Row)
                        y = Math.Max(y, y3 + (offsetQ * 2))
                        Dim y4 = Me._status.FSUnitImagePosition.GetMostBottomPosition(Me._status.IndoorCountPosition.Row)
                        y = Math.Max(y, y4 + Convert.ToInt32(offsetQ * 2.5))

                        ' Every indoor unit placed so far in this row is moved to the shared Y, so
                        ' the row stays level even when a later unit needs more depth.
                        For i = 0 To Me._status.IndoorCountPosition.Column - 1
                            Me._status.IndoorImagePositions.GetImagePosition(i, Me._status.IndoorCountPosition.Row).Y = y
                        Next

                        ' A full row sends the cursor back to the row's leftmost X and starts
                        ' column 0 of the next row.
                        If Me._status.IndoorCountPosition.Column = Me._status.IndoorCountPosition.MaxColumn Then
                            Dim px = Me._status.IndoorImagePositions.GetMostLeftPosition(0, Me._status.IndoorCountPosition.MaxColumn - 1, Me._status.IndoorCountPosition.Row)
                            imagePoint.X = px
                            Me._status.SetIndoorPosition(0, Me._status.IndoorCountPosition.Row + 1)

                            ' With MaxColumn 12, each 24th indoor unit is a page's last, so the
                            ' cursor jumps by the page height minus 672. Otherwise the next row
                            ' starts 504 (three grids) below this row.
                            If Me._status.IndoorImagePositions.Count Mod (Me._status.IndoorCountPosition.MaxColumn * 2) = 0 Then
                                imagePoint.Y += Me.GetPageSize().Height - 672
                            Else
                                imagePoint.Y = y + 504
                            End If

                        End If
                        Me._status.Drawn = child.Type

                    Case DataType.FSUnit
                        ' Same pull-back rule as for joints, applied before the FS unit is drawn.
                        Me._status.SetFSUnitPosition(Me._status.FSUnitCountPosition.Column, Me._status.IndoorCountPosition.Row)
                        If Me._status.Drawn = DataType.Indoor AndAlso Me._status.IndoorCountPosition.Column <> 0 Then
                            Dim indoorMidPosition As Integer = Me._status.IndoorImagePositions(Me._status.IndoorImagePositions.Count - 1).X + GridSize
                            Dim toIndoorLevel As Integer = Me.GetToIndoorLevel(child, 0)

                            If Me._status.IndoorImagePositions(Me._status.IndoorImagePositions.Count - 1).X < indoorMidPosition - (toIndoorLevel * offsetQ) Then
                                imagePoint.Offset(-1 * toIndoorLevel * offsetQ, 0)
                            End If
                        End If
                        Me._status.Drawn = child.Type

                        '' 関数を呼び出しつつ描画部品を設置する。
                        Me.DrawFSUnit(child, imagePoint, offsetPoint)
                End Select
            Next


        End Sub
        ''▲描画時　親が一番右のサブ群になった場合　末端の子供はその親を含めて一番右に描画する▲''

        ''' <summary>
        ''' ジョイントユニットの描画
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawJointUnit(ByVal unit As DrawItemEntity, ByRef imagePoint As Point, ByVal offsetPoint As Point)

            Threading.Thread.Sleep(1) ' なくすと表示されない部品がある。
            Me._jointElement.Draw(unit, imagePoint, offsetPoint)
            ' Joints always shift the cursor by a quarter grid, and the joint's own recorded
            ' position becomes the anchor for its children.
            imagePoint.Offset(Me.OffsetQuarter, 0)

            Dim jointImagePosition = Me._status.JointImagePosition.GetImagePosition(unit.No)
            Me.DrawChildUnit(unit, imagePoint, jointImagePosition.GetImagePoint())

        End Sub

        ''' <summary>
        ''' リモコンユニットの描画
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <param name="indoorList"></param>
        ''' <param name="baseIndoorBounds"></param>
        ''' <remarks></remarks>
        Private Sub DrawRemoteControlUnit(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal baseIndoorBounds As Rectangle)
            Me._remoteControlElement.Draw(unit, indoorList, baseIndoorBounds)
        End Sub

        ''' <summary>
        ''' 室内機から親への配管の描画
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DrawToParentLine(ByVal indoorList As List(Of DrawItemEntity))
            ' Indoor pipes are drawn first against the indoor positions. Then FS units and joints
            ' are connected in one pass, with the unit list and the position list built in the
            ' same order (FS units, then joints) so that their indexes match.
            Me._connectElement.Draw(indoorList, _status.IndoorImagePositions)

            Dim fsJoinUnits As New List(Of DrawItemEntity)
            For Each imagePosition As ImagePositionEntity In _status.FSUnitImagePosition
                ' Expects each recorded FS or joint position to have a matching setting, because
                ' the result is dereferenced directly.
                Dim fsUnitsetting = Me.Settings.FSUnitSettings.GetFSUnitSetting(imagePosition.No)
                Dim item As DrawItemEntity = _unit(fsUnitsetting.DrawKey)
                fsJoinUnits.Add(item)
            Next
            For Each imagePosition As ImagePositionEntity In _status.JointImagePosition
                Dim jointUnitsetting = Me.Settings.JointSettings.GetJointSetting(imagePosition.No)
                Dim item As DrawItemEntity = _unit(jointUnitsetting.DrawKey)
                fsJoinUnits.Add(item)
            Next

            Dim imageList = New ImagePositionCollection()
            imageList.AddRange(_status.FSUnitImagePosition)
            imageList.AddRange(_status.JointImagePosition)
            Me._connectElement.Draw(fsJoinUnits, imageList)

        End Sub

        ''' <summary>
        ''' オブジェクトの配置
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ReplaceObject()
            ''全オブジェクトを選択
            DesignDraw.ObjectSelectAll(True)

            ''全ての数
            Dim parameter As New Dictionary(Of Integer, UI.Forms.Control.Design.ObjectProperty)
            ' Fills the dictionary with every object on the canvas. The bounding box below is
            ' taken over all of them, since everything was selected.
            DesignDraw.GetObjectParameter(parameter)

            Dim minLeft As Integer = Integer.MaxValue
            Dim minTop As Integer = Integer.MaxValue
            Dim maxRight As Integer = 0
            Dim maxBottom As Integer = 0
            For Each item As UI.Forms.Control.Design.ObjectProperty In parameter.Values
                minLeft = Math.Min(minLeft, item.Left)
                minTop = Math.Min(minTop, item.Top)
                maxRight = Math.Max(maxRight, item.Right)
                maxBottom = Math.Max(maxBottom, item.Bottom)
            Next

            ''原点付近へ持って行く。
            DesignDraw.ObjectMove(-1 * minLeft, -1 * minTop)

            ''総列数が12未満の場合
            If _status.IndoorImagePositions.Count < 12 Then
                Dim frameBounds = Me.GetFrameBounds()

                Dim objWidth = maxRight - minLeft + (180 - frameBounds.X)
                Dim objHeight = maxBottom - minTop + (240 - frameBounds.Y)

                Dim framHeight = Convert.ToInt32((frameBounds.Height / CDbl(objHeight)) * objWidth)
                ' framWidth is the height the objects would have if scaled to the frame width. If
                ' that exceeds the frame height, height limits the scale. For example, with a
                ' frame of 1000×600 and objects of 500×400 this gives 800 > 600, so the ratio is
                ' 600/400 = 1.5.
                Dim framWidth = Convert.ToInt32((frameBounds.Width / CDbl(objWidth)) * objHeight)

                Dim ratio As Single = 0.0

                If framWidth > frameBounds.Height Then
                    ''比の高さと幅の比を変える。
                    ratio = Convert.ToSingle(frameBounds.Height / CDbl(maxBottom - minTop + (240 - frameBounds.Y)))
                Else
                    ''比の高さと幅の比を変える。
                    ratio = Convert.ToSingle(frameBounds.Width / CDbl(maxRight - minLeft + (180 - frameBounds.X)))
                End If

                ''大きさを変える。
                DesignDraw.ObjectMagnify(ratio)
            End If

            ''移動(140,180)
            DesignDraw.ObjectMove(140, 180)

            ''全オブジェクトの選択解除
            DesignDraw.ObjectSelectOne()
        End Sub

        ''' <summary>
        ''' 枠描画
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DrawFrame()
            Dim grapics As New FrameGraphics(DesignDraw, Me.Settings, Me.Equipment)
            grapics.Draw()
        End Sub

        ''' <summary>
        ''' アノテーション描画
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DrawAnnotation()
            Threading.Thread.Sleep(1) ' なくすと表示されない部品がある。
            Dim grapics As New AnnotationGraphics(DesignDraw, Me.Settings, Me.Equipment)
            ' The annotation graphics gets the same unit tree and draws onto the same DesignDraw.
            grapics.Units.Add(Me._unit)
            grapics.IsAdd = True
            grapics.Draw()
        End Sub

        ''' <summary>
        ''' 描画設定を取得する。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetDrawing() As Midarel.St.Entity.DrawingEntity
            '''■モノクロ判定
            Dim manager As New Manager.DrawingManager()
            Dim drawing = manager.GetDrawing()
            ' If the document entry for the current export type is monochrome, every blueprint
            ' design's line and text colour is set to black on the returned object before any
            ' element uses it.
            Dim entity = drawing.Documents.GetEntity(Me.ExportType)
            If entity Is Nothing = False AndAlso entity.Monochrome = True Then
                Dim blackColor As String = ColorTranslator.ToHtml(Color.Black)
                For Each design As DesignEntity In drawing.BlueprintCollection
                    design.LineColor = blackColor
                    design.TextColor = blackColor
                Next
            End If
            Return drawing
        End Function

        ''' <summary>
        ''' 描画設定を取得する。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetDefaultDrawing() As Midarel.St.Entity.DocumentDrawingEntity
            ' A Static local in an instance method lives for as long as this instance. The cached
            ' entry is reused only while its Type still equals ExportType, even if _drawing is
            ' reloaded by a later Draw.
            Static sentence As Midarel.St.Entity.DocumentDrawingEntity = Nothing
            If sentence IsNot Nothing AndAlso sentence.Type = Me.ExportType Then
                Return sentence
            End If
            ' Throws instead of returning Nothing, so element objects calling the delegate fail at
            ' once when settings are missing.
            If Me._drawing Is Nothing Then
                Throw New NullReferenceException("描画設定が読み込まれていません。")
            End If
            sentence = Me._drawing.Documents.GetEntity(Me.ExportType)
            If sentence Is Nothing Then
                Throw New NullReferenceException(String.Format("{0} に対する描画設定が存在しません。", Me.ExportType))
            End If
            Return sentence
        End Function

        ''' <summary>
        ''' 自分の配下の室内ユニット数を再帰的に調べる
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetIndoorCount(ByVal unit As DrawItemEntity) As Integer
            ' Indoor children count one and joint children are counted recursively; FS units and
            ' other types add nothing. For example, a joint with two indoor units and a sub-joint
            ' holding one indoor unit gives 3.
            Dim count As Integer = 0
            For Each child In unit.Children
                Select Case child.Type
                    Case DataType.Indoor
                        count += 1
                    Case DataType.Joint
                        count += Me.GetIndoorCount(child)
                End Select
            Next
            Return count
        End Function

        ''' <summary>
        ''' 対象のユニットが何行目かを
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetRow(ByVal unit As DrawItemEntity) As Integer
            Dim row As Integer = 0

            ' Adds the unit's own Index if it is a joint, then the Index of each joint ancestor,
            ' stopping at the first parent that is not a joint. For example, a joint with Index 2
            ' under a joint with Index 1 under the outdoor unit gives 3.
            If unit.Type = DataType.Joint Then
                row += unit.Index
            End If
            If unit.Parent IsNot Nothing AndAlso unit.Parent.Type = DataType.Joint Then
                row += Me.GetRow(unit.Parent)
            End If
            Return row
        End Function

        ''' <summary>
        ''' 最も近い室内機までの数を返す。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetToIndoorLevel(ByVal unit As DrawItemEntity, ByVal currentLevel As Integer) As Integer
            ' This increment must stay in step with the quarter shift in DrawFSUnit. Each non-FS
            ' unit adds one level, and an FS unit adds one unless it has room for exactly one child
            ' that is not a joint.
            If unit.Type <> DataType.FSUnit OrElse unit.MaxChildrenCount <> 1 OrElse (unit.ChildrenCount = 1 AndAlso unit.LastChild.Type = DataType.Joint) Then
                currentLevel += 1
            End If

            ' SortedList.Add throws on duplicate keys, so sibling Index values must be distinct.
            ' The loops below use children(i), which looks up by key and not by position, so the
            ' Index values must also be exactly 0 to Count-1.
            Dim children As New SortedList(Of Integer, DrawItemEntity)
            For Each child In unit.Children
                children.Add(child.Index, child)
            Next

            ' Stops at this level as soon as any direct child is an indoor unit.
            For i = children.Count - 1 To 0 Step -1
                If children(i).Type = DataType.Indoor Then
                    Return currentLevel
                End If
            Next
            ' Otherwise the smallest level found among the children is returned. A child with no
            ' children returns 0, and 0 also means "not set yet" here, so any later nonzero result
            ' replaces it. For example, a joint called with 0 becomes 1, and its joint child
            ' becomes 2 and has an indoor child, so the result is 2.
            Dim lastLevel As Integer = 0
            For i = children.Count - 1 To 0 Step -1
                Dim child = children(i)
                Dim level As Integer = Me.GetToIndoorLevel(child, currentLevel)
                If lastLevel = 0 OrElse lastLevel > level Then
                    lastLevel = level
                End If
            Next
            Return lastLevel
        End Function

#End Region

#Region "帳票設定"

        ''' <summary>
        ''' ページサイズを取得する。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function GetPageSize() As System.Drawing.Size
            ' Cached per instance after the first nonempty result, as the maximum Right and Bottom
            ' over the FrameLine designs of _drawing. With no such designs it stays Empty and is
            ' recomputed on each call.
            Static pageSize As System.Drawing.Size = System.Drawing.Size.Empty
            If pageSize.Equals(System.Drawing.Size.Empty) = False Then Return pageSize
            For Each design As DesignEntity In Me._drawing.GetBlueprintCollection("FrameLine", True)
                If pageSize.Width < design.Right Then
                    pageSize.Width = design.Right
                End If
                If pageSize.Height < design.Bottom Then
                    pageSize.Height = design.Bottom
                End If
            Next
            Return pageSize
        End Function

        ''' <summary>
        ''' 枠の矩形を取得する。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetFrameBounds() As Rectangle
            ' Cached per instance. The settings are read from a newly loaded drawing, not from
            ' _drawing.
            Static r As Rectangle = Rectangle.Empty
            If r.Equals(Rectangle.Empty) = False Then Return r

            Dim drawing As Entity.DrawingEntity = (New Manager.DrawingManager()).GetDrawing()

            Dim nonTypeCollection As Entity.DesignCollection = drawing.GetBlueprintCollection("FrameLine", True)

            Dim listTop As Integer = 0
            Dim listWidth As Integer = 0

            For Each design As DesignEntity In nonTypeCollection
                ' Among the FrameLine designs, a design of Type 2 sets the frame rectangle (the
                ' last one wins). The widest of the others supplies listTop.
                If design.Type = 2 Then '表示枠
                    r = New Rectangle(design.Left, design.Top, design.Right - design.Left, design.Bottom - design.Top)
                Else
                    If listWidth < (design.Right - design.Left) Then
                        listWidth = design.Right - design.Left
                        listTop = design.Top
                    End If
                End If
            Next

            Dim transCollection As Entity.DesignCollection = drawing.GetBlueprintCollection("UnitListHeader", True)
            nonTypeCollection.AddRange(transCollection)

            listWidth = 0
            ' The widest UnitListHeader design sets how much is taken off the frame's width.
            For Each design As DesignEntity In transCollection
                If listWidth < (design.Right - design.Left) Then
                    listWidth = design.Right - design.Left
                End If
            Next

            ' The usable area keeps the frame's left and top, loses the header width on the right
            ' and ends at the list's top. For example, frame (100,100,2000,1400) with listTop 1300
            ' and header width 400 gives (100,100,1600,1200).
            r = New Rectangle(r.Left, r.Top, r.Width - listWidth, listTop - r.Top)
            Return r
        End Function

#End Region

    End Class
End Namespace
