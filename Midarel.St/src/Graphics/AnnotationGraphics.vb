' Lays out an annotation drawing on a DesignDraw surface, one page at a time, from the drawing
' entity fetched on each Draw call. In normal mode Draw clears and resizes the canvas, draws, then
' shifts everything, adds a frame if requested and finalizes. In add mode it keeps the existing
' content and skips those steps. Page 0 gets the unit element and optional wiring, and add mode
' with piping enabled also puts header and Y-joint elements on every page. DrawJoint must run
' before DrawUnit, which reads the joint elements' bounds, and the Units list shared with those
' elements is emptied at the end of each Draw.
Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Graphics
Public Class AnnotationGraphics
    Inherits AbstractGraphics

    ''' <summary>
    ''' The same list instance is handed to the joint and unit elements; Draw clears it in its
    ''' Finally block, so it never carries entries from one Draw call into the next.
    ''' </summary>
    Private _units As List(Of DrawLineageEntity) = New List(Of DrawLineageEntity)
    ''' <summary>
    ''' When True, Draw skips clearing, resizing, BeginUpdate/EndUpdate and the final move, frame
    ''' and finalize steps.
    ''' </summary>
    Private _isAdd As Boolean
    Private _unitElement As Elements.Annotation.UnitElement
    Private _yJointElement As Elements.Annotation.JointElement
    Private _headerElement As Elements.Annotation.JointElement
    Private _wiringElement As Elements.Annotation.WiringElement

    Public ReadOnly Property Units As List(Of DrawLineageEntity)
        Get
            Return _units
        End Get
    End Property

    Public WriteOnly Property IsAdd As Boolean
        Set(value As Boolean)
            _isAdd = value
        End Set
    End Property

    Sub New(designDraw As UI.Forms.Control.Design.DesignDraw,
            settings As Settings,
            equipment As EquipmentEntity)
        MyBase.New(designDraw, settings, equipment)
    End Sub

    ''' <summary>
    ''' 図面初期化
    ''' </summary>
    Private Sub Initialize()
        Me.DesignDraw.ObjectRemoveAll()

        Dim maxSize As Size = GetPageSize()

        Me.DesignDraw.DesignWidth = maxSize.Width
        Me.DesignDraw.DesignHeight = maxSize.Height
        Me.DesignDraw.ScaleMode = UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixels
    End Sub

    Public Overrides Sub Draw()
        Try
            Dim drawing As DrawingEntity = New Manager.DrawingManager().GetDrawing()

            If Not _isAdd Then
                Me.DesignDraw.BeginUpdate()

                Initialize()
            End If

            ' The page count is the design height divided by the page height, using integer
            ' division. In normal mode Initialize has just set the height to one page, so this
            ' loop runs exactly once. In add mode a height of 2000 with a page height of 1000
            ' draws pages 0 and 1.
            For i As Integer = 0 To CInt(Me.DesignDraw.DesignHeight) \ GetPageSize.Height - 1
                DrawPage(i, drawing)
            Next


        Finally       ' 例外発生するか否かに関わらず実行される
            ' This runs even if drawing throws, so EndUpdate always pairs with the BeginUpdate
            ' called at the start of normal mode.
            If Not _isAdd Then
                MoveAllDrawBounds()
                If IsDrawFrame Then DrawFrame()

                FinalizeDesign()
                Me.DesignDraw.EndUpdate()
            End If

            _units.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 1枚の描画を行います
    ''' </summary>
    ''' <param name="pageIndex">ページインデックス(0スタート)</param>
    ''' <param name="drawing">描画情報</param>
    Private Sub DrawPage(pageIndex As Integer, drawing As DrawingEntity)

        '合一管理追加の場合、
        '前ユニットに接続する配管が存在しているかチェック
        If _isAdd AndAlso Settings.OptionSetting.IsOutputPiping Then
            ' Unlike the units, joints are drawn on every page, and on page 0 this runs before
            ' DrawUnit, which needs their bounds.
            DrawJoint(drawing, pageIndex)
        End If

        '1枚の描画はユニット、接続配管図、配線図から構成されています
        'ユニットの描画
        If pageIndex = 0 Then
            DrawUnit(drawing)

            If Settings.OptionSetting.IsOutputWiring Then
                DrawWiring(drawing)
                If _isAdd Then
                    MoveWiringDrawBounds()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 上ユニットに接続する装置の描画
    ''' </summary>
    ''' <param name="drawing">描画情報</param>
    Private Sub DrawJoint(drawing As DrawingEntity, page As Integer)
        'ヘッダ部の描画
        _headerElement = New Elements.Annotation.JointElement(Me, drawing, _units, {4, 8})
        Dim frameBounds As Rectangle = GetFrameBounds()
        ' Shifts the frame down to the given page, e.g. page 1 with a page height of 1000 and a
        ' frame top of 50 gives Y = 1050.
        frameBounds.Y += GetPageSize().Height * page
        _headerElement.Draw(frameBounds)

        'Y字部の描画
        _yJointElement = New Elements.Annotation.JointElement(Me, drawing, _units, {2})
        ' This reduces to Width = header X minus frame X, so the Y joint stays left of the header;
        ' a frame at X 50 and a header at X 400 leave a width of 350.
        frameBounds.Width -= (frameBounds.Width - (_headerElement.DrawBounds.X - frameBounds.X))
        _yJointElement.Draw(frameBounds)
    End Sub

    ''' <summary>
    ''' ユニットの描画
    ''' </summary>
    ''' <param name="drawing">描画情報</param>
    Private Sub DrawUnit(drawing As DrawingEntity)
        Dim firstUnitBound As Rectangle
        firstUnitBound = If(_isAdd, GetFrameBounds(), Rectangle.Empty)

        Dim maxBottomY As Integer = Integer.MaxValue
        If _isAdd AndAlso Settings.OptionSetting.IsOutputPiping Then

            Dim pageCount As Integer = CInt(Me.DesignDraw.DesignHeight) \ GetPageSize().Height
            ' The top of the higher joint element, measured from the frame top, limits how far the
            ' units may extend downward. It is applied only when there is more than one page;
            ' otherwise the limit stays at Integer.MaxValue.
            Dim alertY As Integer = Math.Min(_yJointElement.DrawBounds.Top, _headerElement.DrawBounds.Top) - GetFrameBounds.Top
            maxBottomY = If((_isAdd And pageCount > 1), alertY, Integer.MaxValue)
        End If

        _unitElement = New Elements.Annotation.UnitElement(Me, drawing, _units)
        _unitElement.Draw(firstUnitBound, maxBottomY)
    End Sub

    ''' <summary>
    ''' 配線図の描画
    ''' </summary>
    ''' <param name="drawing">描画情報</param>
    Private Sub DrawWiring(drawing As DrawingEntity)
        _wiringElement = New Elements.Annotation.WiringElement(Me, drawing)
        _wiringElement.Draw()
    End Sub

    ''' <summary>
    ''' 配線図全体を移動
    ''' </summary>
    Private Sub MoveWiringDrawBounds()
        ' The wiring is repositioned relative to the unit element's bounds before the surface
        ' objects are moved to the wiring's new X and Y.
        _wiringElement.MoveDrawBounds(_unitElement.DrawBounds)
        Me.DesignDraw.ObjectMove(_wiringElement.DrawBounds.X, _wiringElement.DrawBounds.Y)
    End Sub

    ''' <summary>
    ''' 全体移動
    ''' </summary>
    Private Sub MoveAllDrawBounds()
        ' A 700-pixel horizontal shift comes first, then everything is selected and moved a
        ' further 20 pixels in each direction.
        Me.DesignDraw.ObjectMove(700, 0)
        Me.DesignDraw.ObjectSelectAll(True)
        Me.DesignDraw.ObjectMove(20, 20)
    End Sub


    ''' <summary>
    ''' 枠の描画
    ''' </summary>
    Private Sub DrawFrame()
        ' All existing objects are shifted by 200 in each direction before the frame is drawn,
        ' with its note turned off.
        Me.DesignDraw.ObjectSelectAll(True)
        Me.DesignDraw.ObjectMove(200, 200)

        Dim frame As FrameGraphics = New FrameGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        frame.IsDrawNote = False
        frame.Draw()
    End Sub

    ''' <summary>
    ''' 図面のサイズを取得します
    ''' </summary>
    ''' <returns>図面のサイズ</returns>
    Protected Overrides Function GetPageSize() As Size
        ' The Static local keeps the size for this instance after the first non-empty result. It
        ' is the largest Right and Bottom among the FrameLine blueprints; if there are none, it
        ' stays empty and is recomputed on the next call.
        Static maxSize As Size = Size.Empty
        If Not maxSize.Equals(Size.Empty) Then Return maxSize

        Dim blueprints As DesignCollection = New Manager.DrawingManager().GetDrawing().GetBlueprintCollection("FrameLine", True)
        For Each blueprint As DesignEntity In blueprints
            If maxSize.Width < blueprint.Right Then maxSize.Width = blueprint.Right
            If maxSize.Height < blueprint.Bottom Then maxSize.Height = blueprint.Bottom
        Next

        Return maxSize
    End Function

    ''' <summary>
    ''' 枠の範囲を取得します
    ''' </summary>
    ''' <returns>枠の範囲</returns>
    Private Function GetFrameBounds() As Rectangle
        ' This uses the first FrameLine blueprint whose Type is 2 and caches the result per
        ' instance. If none matches, it returns Rectangle.Empty and searches again on each call.
        Static bounds As Rectangle = Rectangle.Empty
        If Not bounds.Equals(Rectangle.Empty) Then Return bounds

        Dim blueprints As DesignCollection = New Manager.DrawingManager().GetDrawing().GetBlueprintCollection("FrameLine", True)
        For Each blueprint As DesignEntity In blueprints
            If blueprint.Type = 2 Then
                bounds = New Rectangle(blueprint.Left, blueprint.Top,
                                       blueprint.Right - blueprint.Left,
                                       blueprint.Bottom - blueprint.Top)
                Exit For
            End If
        Next

        Return bounds
    End Function

End Class
End Namespace
