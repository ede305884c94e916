' Builds and draws a joint box list against a base rectangle. The list is made of a header, one
' stacked image per matching joint model with its caption designs, branch-count lines and a
' footer. Draw first calls CreateDrawInformation, which fills _drawDesign and _jointSymbols and
' sets _drawBounds to the block's origin-relative size; GetOffsetPoint needs that size, so this
' order must hold. Direction chooses both the blueprint IDs and the anchoring rule. JointSymbol
' pairs a loaded image with its bounds, and WiringElement separately draws the WiringList
' blueprint and keeps its bounds for later placement.
Namespace Graphics.Elements.Annotation

    ''' <summary>
    ''' ジョイントボックスのグラフィックを制御するクラスです。
    ''' </summary>
    Public Class JointElement
        Inherits AbstractElement
        ''' <summary>
        ''' Margins from the right edge and from the bottom or top edge of the base rectangle, used
        ''' by GetOffsetPoint. MarginHeightWidhFrame replaces MargihHeight when IsDrawFrame is True.
        ''' Padding sits above each image, and twice Padding is added per stacked row.
        ''' </summary>
        Private ReadOnly MarginWidth As Integer = 15
        Private ReadOnly MargihHeight As Integer = 15
        Private ReadOnly MarginHeightWidhFrame As Integer = 220
        Private ReadOnly Padding As Integer = 6

        ''' <summary>
        ''' Blueprint collection IDs for the vertical layout; the Get*ID functions return these only
        ''' when Direction is Vertical.
        ''' </summary>
        Private ReadOnly VerticalUnitListHeader As String = "VerticalJointListHeader"
        Private ReadOnly VerticalUnitListBody As String = "VerticalJointListBody"
        Private ReadOnly VerticalUnitListVertical As String = "VerticalJointListVertical"
        Private ReadOnly VerticalUnitListFooter As String = "VerticalJointListFooter"

        ''' <summary>
        ''' Blueprint IDs used for any Direction other than Vertical.
        ''' </summary>
        Private ReadOnly HorizontalUnitListHeader As String = "HorizontalJointListHeader"
        Private ReadOnly HorizontalUnitListBody As String = "HorizontalJointListBody"
        Private ReadOnly HorizontalUnitListVertical As String = "HorizontalJointListVertical"
        Private ReadOnly HorizontalUnitListFooter As String = "HorizontalJointListFooter"

        ''' <summary>描画データ</summary>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>描画対象</summary>
        Private _units As IEnumerable(Of DrawLineageEntity)

        ''' <summary>描画時の範囲</summary>
        Private _drawBounds As Rectangle

        ''' <summary>描画設計実態</summary>
        Private _drawDesign As Entity.DesignCollection

        ''' <summary>描画時に使用したジョイント図面マスタ集合</summary>
        Private _jointSymbols As JointSymbolCollection

        ''' <summary>描画対象の分岐数集合</summary>
        Private _targetBranchCounts As List(Of Integer)


        ''' <summary>縮尺</summary>
        Private _Zoom As Single = 1.0F


        ''' <summary>
        ''' Origin-relative after CreateDrawInformation, then shifted to the placed position at the
        ''' end of Draw, so it gives the final area only once Draw has run.
        ''' </summary>
        Public ReadOnly Property DrawBounds As Rectangle
            Get
                Return _drawBounds
            End Get
        End Property

        ''' <summary>
        ''' Scales only the joint image width and height in GetImageRectangle; header, body, line
        ''' and footer designs keep their blueprint sizes.
        ''' </summary>
        Public Property Zoom As Single
            Get
                Return _Zoom
            End Get
            Set(value As Single)
                _Zoom = value
            End Set
        End Property

        ''' <summary>分岐数毎の図面枠を描画するか否か</summary>
        Public Property IsDrawFrame As Boolean = True

        ''' <summary>方向(縦方向/横方向)</summary>
        Public Property Direction As ImageDirection


        Public Sub New(ByVal baseGraphics As IDesignGraphics,
                       ByVal drawing As Entity.DrawingEntity,
                       ByVal units As IEnumerable(Of DrawLineageEntity))
            ' Passing Nothing for branch counts means no branch filter, so every joint with a
            ' non-zero branch count is eligible.
            Me.New(baseGraphics, drawing, units, Nothing)
        End Sub

        Public Sub New(ByVal baseGraphics As IDesignGraphics,
                       ByVal drawing As Entity.DrawingEntity,
                       ByVal units As IEnumerable(Of DrawLineageEntity),
                       ByVal targetBranchesCounts As IEnumerable(Of Integer))
            MyBase.New(baseGraphics)

            Me._drawing = drawing
            ' _units is kept as given and enumerated only when Draw runs, so its contents at that
            ' moment decide what is drawn.
            Me._units = units

            '-----------------------------------------------------------
            '　分岐数が未設定の場合、全てを描画
            '-----------------------------------------------------------
            Me._targetBranchCounts = New List(Of Integer)
            ' A null sequence leaves the list empty, which IsOutputModel reads as no branch
            ' filter.
            If (targetBranchesCounts IsNot Nothing) Then
                Me._targetBranchCounts.AddRange(targetBranchesCounts)
            End If
        End Sub

#Region "描画構成部の作成"
        ''' <summary>
        ''' 描画構成部の作成を行ないます。
        ''' </summary>
        Private Sub CreateDrawInformation()
            '-----------------------------------------------------------
            '　描画構成部の実体を作成
            '-----------------------------------------------------------
            Me._drawDesign = New Entity.DesignCollection()
            ' Both collections are recreated on every Draw, so each call starts from fresh designs
            ' and freshly loaded images.
            Me._jointSymbols = New JointSymbolCollection()

            '-----------------------------------------------------------
            '　ヘッダーブロックを追加
            '-----------------------------------------------------------
            '　主端子箱の設計集合を取得
            Dim headerDesignSource As Entity.DesignCollection = Me._drawing.GetBlueprintCollection(Me.GetUnitListHeaderID, True).Clone()
            '　追加する設計全体のサイズを取得
            Dim headerDesignWidth As Integer = 0
            ' The block width is the widest header design, not a sum, and becomes the width of
            ' _drawBounds.
            For Each headerDesign As Entity.DesignEntity In headerDesignSource
                If (headerDesignWidth < headerDesign.Width) Then headerDesignWidth = headerDesign.Width
            Next

            '　追加
            Me._drawDesign.AddRange(headerDesignSource)

            '-----------------------------------------------------------
            '　ボディーブロックを追加
            '-----------------------------------------------------------
            '　ジョイントボックスの設計集合を取得
            Dim joinDesignSource As Entity.DesignCollection = Me._drawing.GetBlueprintCollection(Me.GetUnitListBodyID, True)
            '　追加する設計のオフセットポイントを定義
            Dim offsetPoint As New Point(0, 0)

            ' Each unit type is expanded only once across all lineages, even when several outdoor
            ' items share it.
            Dim enumuratedUnits As New List(Of UnitTypes)

            ' Joint names already stacked; a joint matched again through another unit is not drawn
            ' twice.
            Dim enumuratedJoints As New List(Of String)
            '　リニエージをコレクション順序にしたがって展開
            For Each unit As DrawLineageEntity In Me._units

                '　対象とするアイテムを取得
                Dim drawItems As New List(Of DrawItemEntity)(unit.GetTargetTypeItems(DataType.Outdoor))
                For Each drawItem As DrawItemEntity In drawItems
                    ' DirectCast expects every outdoor item's DrawUnit to be an OutdoorDetails;
                    ' any other type throws InvalidCastException.
                    Dim outdoor As Entity.OutdoorDetails = DirectCast(drawItem.DrawUnit, Entity.OutdoorDetails)

                    '-----------------------------------------------------------
                    '　列挙済みの機種なら続行
                    '-----------------------------------------------------------
                    If (enumuratedUnits.Contains(outdoor.UnitType)) Then Continue For

                    '-----------------------------------------------------------
                    '　ジョイントを列挙して出力対象が存在するなら設計に追加
                    '-----------------------------------------------------------
                    '　未列挙であるなら設計を追加する
                    enumuratedUnits.Add(outdoor.UnitType)

                    '　ジョイントのマスタソートを昇順で行う
                    Dim sortedjoints As Midarel.Entity.JointModelCollection = Equipment.Joint.Clone
                    ' The ascending order here is the top-to-bottom order in which matching joints
                    ' are stacked.
                    sortedjoints.SortByAscending()

                    ' IsOutputModel filters first, and duplicate names are skipped only after that
                    ' check.
                    For Each joint As Midarel.Entity.JointModel In sortedjoints
                        '　機種が同一で且つ出力対象の分岐数なら描画
                        If (Me.IsOutputModel(joint, outdoor.UnitType)) Then
                            '　列挙済みであるなら続行
                            If (enumuratedJoints.Contains(joint.Name)) Then Continue For

                            '　列挙済みに追加
                            enumuratedJoints.Add(joint.Name)

                            '　機種に一致する設計を移送
                            Dim imagePath As String = IO.Path.Combine(Me.ImageDirectory,
                                                                      If(Me.Direction = ImageDirection.Vertical, joint.Metafile, (New Manager.DxfImageManager).GetUseFileName(joint.Metafile)))
                            ' The vertical layout loads the joint's Metafile name directly, and
                            ' other directions load the file name that DxfImageManager derives
                            ' from it. The bitmap is stored in _jointSymbols and disposed later in
                            ' Draw.
                            Using reader As New ImageReader(imagePath)
                                '　図面オブジェクトを読込
                                Dim objects As Bitmap = reader.ReadImage

                                '　図面オブジェクトのサイズからオフセットした範囲を算出
                                Dim drawingBounds As Rectangle = Me.GetImageRectangle(offsetPoint, objects.Size)

                                '　ジョイント図面マスタに設定
                                Me._jointSymbols.Add(joint.Name, objects, drawingBounds)

                                '　図面オブジェクトの説明領域にオフセットされた範囲、形表示文字列を設計する
                                For Each joindesign As Entity.DesignEntity In joinDesignSource
                                    ' Cloned per joint, so each stacked row gets its own design
                                    ' objects.
                                    Dim design As Entity.DesignEntity = joindesign.Clone()
                                    ' The design named "Name" becomes the joint's caption and
                                    ' spans exactly the image's top and bottom. Every other body
                                    ' design keeps its template position shifted down by the
                                    ' current offset, without the Padding.
                                    If (design.Name = "Name") Then
                                        '　機種名は新規に設定
                                        design.Text = joint.Name
                                        design.Top = drawingBounds.Top
                                        design.Bottom = drawingBounds.Bottom
                                    Else
                                        '　その他のデザインは図面オブジェクトが追加されるY座標分を都度オフセット
                                        design.Top += offsetPoint.Y
                                        design.Bottom += offsetPoint.Y
                                    End If
                                    Me._drawDesign.Add(design)
                                Next
                                '　次の図面オブジェクトが追加されるY座標を更新
                                ' ※　(上下マージン分も考慮)
                                offsetPoint.Y += (drawingBounds.Height + Me.Padding * 2)
                            End Using
                        End If
                    Next
                Next
            Next

            '-----------------------------------------------------------
            '　分岐数線を追加
            '-----------------------------------------------------------
            Me._drawDesign.AddRange(Me.GetVerticalDesigns(offsetPoint))

            '-----------------------------------------------------------
            '　フッダーブロックを追加
            '-----------------------------------------------------------
            Me._drawDesign.AddRange(Me.GetFooterDesigns(offsetPoint))

            '-----------------------------------------------------------
            '　描画された範囲を設定
            '-----------------------------------------------------------
            Me._drawBounds = New Rectangle(0, 0, headerDesignWidth, offsetPoint.Y)
        End Sub

        ''' <summary>
        ''' 出力対象の機種であるかを返します。
        ''' </summary>
        ''' <param name="joint"></param>
        ''' <param name="unitType"></param>
        ''' <returns></returns>
        Private Function IsOutputModel(ByVal joint As Midarel.Entity.JointModel, ByVal unitType As UnitTypes) As Boolean
            '-----------------------------------------------------------
            '　機種が違うなら False
            '-----------------------------------------------------------
            If (joint.UnitType <> unitType OrElse joint.MaxHorsePower = 0) Then Return False

            '-----------------------------------------------------------
            '　分岐数にマッチするか？
            '-----------------------------------------------------------
            If (Me._targetBranchCounts.Count <> 0) Then
                ' With a filter, only listed branch counts pass; for example, targets {4, 6}
                ' reject a branch-1 joint and accept a branch-4 joint.
                Return Me._targetBranchCounts.Contains(joint.Branch)
            Else
                ' Without a filter, joints whose Branch is 0 are still excluded, as are those with
                ' MaxHorsePower 0 or a different unit type above.
                Return (joint.Branch <> 0)
            End If
        End Function

        ''' <summary>
        ''' 与えられた座標ポイントとサイズより範囲を算出して返します。
        ''' </summary>
        ''' <param name="currentPoint">座標ポイント</param>
        ''' <param name="bitmapSize"></param>
        ''' <returns>作成した範囲</returns>
        Private Function GetImageRectangle(ByVal currentPoint As Point, ByVal bitmapSize As Size) As Rectangle
            ' Only Y follows the running offset, while X is fixed at Padding, so every image is
            ' left-aligned in the block. Convert.ToInt32 rounds the zoomed size to the nearest
            ' integer, with halves going to the even value.
            Return New Rectangle With {
                .X = Me.Padding,
                .Y = currentPoint.Y + Me.Padding,
                .Width = Convert.ToInt32(bitmapSize.Width * Me.Zoom),
                .Height = Convert.ToInt32(bitmapSize.Height * Me.Zoom)
            }
        End Function
#End Region

        ''' <summary>
        ''' 描画を行ないます。
        ''' </summary>
        ''' <param name="baseBounds">基準となる範囲</param>
        Public Sub Draw(ByVal baseBounds As Rectangle)
            '-----------------------------------------------------------
            '　描画構成部の実体を作成
            '-----------------------------------------------------------
            Me.CreateDrawInformation()

            '　描画位置のオフセットポイントを取得
            Dim offsetPoint As Point = Me.GetOffsetPoint(baseBounds)

            '-----------------------------------------------------------
            '　ジョイントボックスの図面オブジェクトを描画
            '-----------------------------------------------------------
            For Each jointSymbol As JointSymbol In Me._jointSymbols
                '　描画範囲をオフセット
                Dim bounds As Rectangle = jointSymbol.Bounds
                ' Symbol bounds are origin-relative, so the same offset later applied to the
                ' designs keeps images and captions together. Each bitmap is disposed right after
                ' drawing, so redrawing needs a new CreateDrawInformation, which Draw always
                ' calls.
                bounds.Offset(offsetPoint.X, offsetPoint.Y)

                '　描画
                Me.DrawUnitImage(jointSymbol.Bitmap,
                                 jointSymbol.ObjectName,
                                 bounds)

                '　図面オブジェクトの破棄
                jointSymbol.Bitmap.Dispose()
            Next

            '-----------------------------------------------------------
            '　描画構成部を描画されるべき位置へオフセット
            '-----------------------------------------------------------
            Me._drawDesign.Offset(offsetPoint.X, offsetPoint.Y)

            '-----------------------------------------------------------
            '　描画構成部を描画
            '-----------------------------------------------------------
            Me.DrawDesign(Me._drawDesign)

            '　描画範囲をオフセット
            Me._drawBounds.Offset(offsetPoint.X, offsetPoint.Y)
        End Sub


        ''' <summary>
        ''' Clones the vertical-line blueprint and stretches each line down to the end of the
        ''' stacked joints; each line's top keeps its blueprint value.
        ''' </summary>
        Private Function GetVerticalDesigns(ByVal currentPoint As Point) As IEnumerable(Of Entity.DesignEntity)
            '-----------------------------------------------------------
            '　分岐数線部の設計を取得
            '-----------------------------------------------------------
            Dim designs As Entity.DesignCollection = Me._drawing.GetBlueprintCollection(Me.GetUnitListVerticalID, True).Clone()

            '-----------------------------------------------------------
            '　分岐数線部の始点と終点を末部に合わせる
            '-----------------------------------------------------------
            For Each design As Entity.DesignEntity In designs
                ' currentPoint.Y is the block height after the last row; for example, two 60-high
                ' images give 72 + 72 = 144.
                design.Bottom = currentPoint.Y
            Next

            '　設計を返す
            Return designs
        End Function

        ''' <summary>
        ''' Clones the footer blueprint and collapses each design onto the final Y, so the footer
        ''' sits on the bottom edge of the stacked rows.
        ''' </summary>
        Private Function GetFooterDesigns(ByVal currentPoint As Point) As IEnumerable(Of Entity.DesignEntity)
            '-----------------------------------------------------------
            '　末部用の設計を取得
            '-----------------------------------------------------------
            Dim designs As Entity.DesignCollection = Me._drawing.GetBlueprintCollection(Me.GetUnitListFooterID, True).Clone()

            '-----------------------------------------------------------
            '　末部設計の位置を描画位置にオフセット
            '-----------------------------------------------------------
            For Each design As Entity.DesignEntity In designs
                design.Top = currentPoint.Y
                design.Bottom = currentPoint.Y
            Next

            '　設計を返す
            Return designs
        End Function

        ''' <summary>
        ''' 描画位置のオフセットポイントを取得します。
        ''' </summary>
        ''' <param name="baseBounds">基準座標</param>
        ''' <returns>描画位置</returns>
        Private Function GetOffsetPoint(ByVal baseBounds As Rectangle) As Point
            ' In both directions the block is right-aligned inside baseBounds, MarginWidth in from
            ' the right edge.
            If (Me.Direction = ImageDirection.Vertical) Then
                ' The vertical layout bottom-aligns. For example, baseBounds Right 1000 and Bottom
                ' 800 with a 200x300 block and a frame give (1000-200-15, 800-300-220) = (785,
                ' 280).
                Return New Point(baseBounds.Right - Me._drawBounds.Width - Me.MarginWidth,
                                 baseBounds.Bottom - Me._drawBounds.Height - If(Me.IsDrawFrame, Me.MarginHeightWidhFrame, Me.MargihHeight))

            Else
                ' Other directions hang the block from the top: with Top 50 the Y is 270 with a
                ' frame, or 65 without one.
                Return New Point(baseBounds.Right - Me._drawBounds.Width - Me.MarginWidth,
                                 baseBounds.Top + If(Me.IsDrawFrame, Me.MarginHeightWidhFrame, Me.MargihHeight))
            End If
        End Function

        Private Function GetUnitListHeaderID() As String
            ' Any Direction other than Vertical selects the horizontal blueprint, and the same
            ' rule holds in the three functions below.
            If (Me.Direction <> ImageDirection.Vertical) Then Return Me.HorizontalUnitListHeader

            Return Me.VerticalUnitListHeader
        End Function

        Private Function GetUnitListBodyID() As String
            If (Me.Direction <> ImageDirection.Vertical) Then Return Me.HorizontalUnitListBody

            Return Me.VerticalUnitListBody
        End Function

        Private Function GetUnitListVerticalID() As String
            If (Me.Direction <> ImageDirection.Vertical) Then Return Me.HorizontalUnitListVertical

            Return Me.VerticalUnitListVertical
        End Function

        Private Function GetUnitListFooterID() As String
            If (Me.Direction <> ImageDirection.Vertical) Then Return Me.HorizontalUnitListFooter

            Return Me.VerticalUnitListFooter
        End Function
    End Class

    ''' <summary>
    ''' ジョイント図面を扱うクラスです。
    ''' </summary>
    Public Class JointSymbol
        ''' <summary>
        ''' Builds the object name passed to DrawUnitImage; for example, a joint named J1 gives
        ''' JointList_J1.
        ''' </summary>
        Private ReadOnly ObjectNameFormat As String = "JointList_{0}"

        ''' <summary>名称</summary>
        Private _name As String
        ''' <summary>図面オブジェクト</summary>
        Private _bitmap As Image
        ''' <summary>描画範囲</summary>
        Private _bounds As Rectangle

        ''' <summary>名称</summary>
        Public ReadOnly Property ObjectName As String
            Get
                Return String.Format(Me.ObjectNameFormat, Me._name)
            End Get
        End Property

        ''' <summary>図面オブジェクト</summary>
        Public ReadOnly Property Bitmap As Image
            Get
                Return Me._bitmap
            End Get
        End Property

        ''' <summary>描画範囲</summary>
        Public ReadOnly Property Bounds As Rectangle
            Get
                Return Me._bounds
            End Get
        End Property


        Public Sub New(ByVal name As String,
                       ByVal bitmap As Image,
                       ByVal bounds As Rectangle)
            '-----------------------------------------------------------
            '　値の設定
            '-----------------------------------------------------------
            Me._name = name
            ' The image reference is stored as given, so whoever disposes it, here
            ' JointElement.Draw, must do so only after drawing.
            Me._bitmap = bitmap
            Me._bounds = bounds
        End Sub
    End Class

    ''' <summary>
    ''' ジョイント図面のコレクションを扱うクラスです。
    ''' </summary>
    Public Class JointSymbolCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of JointSymbol)

        Public Overloads Sub Add(ByVal name As String,
                                 ByVal bitmap As Image,
                                 ByVal bounds As Rectangle)
            ' Wraps the three values in a JointSymbol before adding them.
            MyBase.Add(New JointSymbol(name, bitmap, bounds))
        End Sub
    End Class

    ''' <summary>
    ''' 配線盤のグラフィックを制御するクラスです。
    ''' </summary>
    Public Class WiringElement
        Inherits AbstractElement

        ''' <summary>
        ''' Blueprint collection ID for the wiring panel; Draw requires this collection to be
        ''' non-empty.
        ''' </summary>
        Private ReadOnly ID_WiringList As String = "WiringList"

        ''' <summary>描画データ</summary>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>描画範囲</summary>
        Private _drawBounds As Rectangle
        Public ReadOnly Property DrawBounds As Rectangle
            Get
                Return Me._drawBounds
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics,
                       ByVal drawing As Entity.DrawingEntity)
            MyBase.New(baseGraphics)

            Me._drawing = drawing
        End Sub

        ''' <summary>
        ''' 描画を行ないます。
        ''' </summary>
        Public Sub Draw()
            '　配線盤部の設計を取得
            Dim designSource As Entity.DesignCollection = Me._drawing.GetBlueprintCollection(Me.ID_WiringList, True)
            ' An empty collection counts as a data error and throws before the bounds are set or
            ' anything is drawn.
            If (designSource.Count = 0) Then Throw New ApplicationException("Blueprint Data None.")

            '　描画範囲を取得
            Me._drawBounds = Me.GetDrawBounds(designSource)

            '　描画
            Me.DrawDesign(designSource)
        End Sub

        Private Function GetDrawBounds(ByVal source As IEnumerable(Of Entity.DesignEntity)) As Rectangle
            For Each design As Entity.DesignEntity In source
                ' Uses the bounds of the first Text design only; later Text designs are ignored,
                ' and Rectangle.Empty is returned when there is none.
                If (design.Type = UI.Forms.Control.Design.DesignDraw.ObjectTypes.Text) Then Return design.Bounds
            Next

            Return Rectangle.Empty
        End Function

        ''' <summary>
        ''' 残りの配管長算出部にあたる範囲データ
        ''' </summary>
        ''' <param name="baseBounds"></param>
        Public Sub MoveDrawBounds(ByVal baseBounds As Rectangle)
            ' Offset adds to the current position, so the bounds move by baseBounds.Left minus
            ' their width minus a 30-unit gap, relative to where Draw left them. For example, Left
            ' 500 and width 120 shift X by 350 and Y by baseBounds.Top.
            Dim offsetX As Integer = baseBounds.Left - Me._drawBounds.Width - 30
            Dim offsetY As Integer = baseBounds.Top

            Me._drawBounds.Offset(offsetX, offsetY)
        End Sub
    End Class
End Namespace
