' Renders the piping, wiring or network drawing into report image cells. LayoutType selects the
' layout name, and RefrigerantNo selects which draw object DesignManager returns. CreateCellItem
' first draws onto the shared DesignDraw through UnitGraphics, then captures bitmaps from it. It
' produces one scaled image for wiring, for network, and for piping without page-break units. For
' piping with page-break units, it produces one whole image with page-top objects hidden, followed
' by one clipped image per page-break unit. The cells are then stacked vertically, and piping also
' gets page-break marker cells. The clip helpers change DesignDraw's selection and visibility, so
' the order in which they run decides what each image shows.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Controller

Namespace Document.Block.Report

    ''' <summary>
    ''' 図面ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SchematicBlock
        Inherits AbstractBlock


        ''' <summary>
        ''' Pixel height of one sheet row, used to turn an image height into a row count. For
        ''' example, a 100-pixel image needs RoundUp(100/18) = 6 rows.
        ''' </summary>
        Private Const RowHeight As Integer = 18
        Private Const WiringImageID As String = "Wiring"
        Private Const PipingImageID As String = "Piping"
        Private Const NetworkImageID As String = "Network"
        ''' <summary>
        ''' Fixed row step between stacked images, used when AllowOffsetByImageSize is False.
        ''' </summary>
        Private Const ImageRowInterval As Integer = 2 '画像間の行間隔

        Private _designDraw As DesignDraw
        Private _designManager As Graphics.DesignManager

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        ''' <summary>
        ''' Passed unchanged to DesignManager.GetDrawObject. -1 is the starting value.
        ''' </summary>
        Private _refrigerantNo As Integer = -1
        Private _layoutType As LayoutTypes

        ''' <summary>
        ''' ブロック名
        ''' </summary>        
        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                Dim layoutName As String

                ' An unset _layoutType holds 0, which is Piping, so a new block reports
                ' "PipingSchematic".
                Select Case _layoutType
                    Case LayoutTypes.Piping
                        layoutName = "PipingSchematic"
                    Case LayoutTypes.Wiring
                        layoutName = "WiringSchematic"
                    Case LayoutTypes.Network
                        layoutName = "NetworkSchematic"
                    Case Else
                        layoutName = String.Empty
                End Select

                Return layoutName
            End Get
        End Property

        Public Enum LayoutTypes
            Piping
            Wiring
            Network
        End Enum

        Public Property LayoutType() As LayoutTypes
            Get
                Return _layoutType
            End Get
            Set(ByVal value As LayoutTypes)
                _layoutType = value
            End Set
        End Property

        Public Property RefrigerantNo() As Integer
            Get
                Return _refrigerantNo
            End Get
            Set(ByVal value As Integer)
                _refrigerantNo = value
            End Set
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal designDraw As DesignDraw _
                , ByVal designManager As DesignManager)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _equipment = equipment
            _designDraw = designDraw
            _designManager = designManager
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            '図面を作成
            Dim unitGraphics As New UnitGraphics(_designDraw, _settings, _equipment) _
            With {.ExportType = ExportType, .IsDrawFrame = False}
            Dim drawObject As DrawLineageEntity = _designManager.GetDrawObject(_refrigerantNo)
            ' Any other source ID draws nothing new, but still gets an image captured from the
            ' current drawing state.
            Select Case source.ID
                Case WiringImageID
                    unitGraphics.DrawWiringObject(drawObject)
                Case PipingImageID
                    unitGraphics.DrawPipingObject(drawObject, True)
                Case NetworkImageID
                    unitGraphics.DrawSystemObject()
            End Select


            Dim addCells As New CellFormatCollection
            Dim reductionCells As New CellFormatCollection
            Dim isPiping As Boolean = source.ID = PipingImageID
            If Not isPiping Then
                addCells.Add(GetReducingImageCell(source))
            Else
                Dim repository As New MapRepository(_settings, _equipment)
                ' Units at which a new page starts, taken from the first draw object's DrawUnit.
                ' drawObject must therefore contain at least one element.
                Dim pageBreakUnits As List(Of Entity.IUnit) = New List(Of IUnit)(repository.GetPageBreakMakerUnit(drawObject.First.DrawUnit))
                If pageBreakUnits.Count = 0 Then
                    addCells.Add(GetReducingImageCell(source))
                Else
                    ' The unclipped image is taken before the clip loop. Each GetClipImageCell
                    ' call hides all objects and shows only one page, which would change what this
                    ' whole-drawing capture contains.
                    addCells.Add(GetNotClipImageCell(pageBreakUnits, source))
                    For Each pageBreakUnit As IUnit In repository.GetPageBreakMakerUnit(drawObject.First.DrawUnit)
                        Dim addCell As CellFormatEntity = GetClipImageCell(pageBreakUnit, source)
                        reductionCells.Add(addCell)
                    Next
                    ' The clipped cells are also kept in reductionCells, so the page-break markers
                    ' can later be placed against the clipped images only.
                    addCells.AddRange(reductionCells)
                End If
            End If

            ' Stacking runs over all cells, including the whole-drawing image. Page-break markers
            ' added afterwards therefore use the rows of the already stacked clipped cells.
            SetOffsetVertical(addCells, AllowOffsetByImageSize)

            '改ページプロパティ設置ページ(背景イメージ抜き)
            If isPiping Then
                addCells.AddRange(GetPageBreakFormat(reductionCells))
            End If
            Return addCells
        End Function

        ''' <summary>
        ''' 図面を縮小して1セルに貼り付ける
        ''' </summary>
        ''' <param name="source">セル情報</param>
        ''' <returns>結果</returns>
        Private Function GetReducingImageCell(ByVal source As CellFormatEntity) As CellFormatEntity
            ' Captures the whole drawing at its design size, with no offset, no view-all and no
            ' trimming. The capture is disposed after scaling.
            Using fullImage As Bitmap = GetRepaintedImage(CInt(_designDraw.DesignWidth) _
                , CInt(_designDraw.DesignHeight), 0, 0, False, False)


                ' The target size is the template's image size, unless that size is empty or the
                ' actual-size option is on, in which case the full image size is kept.
                Dim scale As Size = If(source.Image.Size.IsEmpty OrElse _settings.OptionSetting.Frame.ActualSizeCheck, fullImage.Size, source.Image.Size)

                'イメージサイズ取得
                Dim height As Integer = CInt(scale.Width / fullImage.Width * fullImage.Height)
                ' The resized bitmap is handed to the cell, so it is not disposed here.
                Dim resizedImage As Bitmap = New Bitmap(scale.Width, height)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(resizedImage)

                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                    g.DrawImage(fullImage, 0, 0, resizedImage.Width, resizedImage.Height)

                End Using

                Dim addCell As CellFormatEntity = source.Clone()
                addCell.Image.Data = resizedImage

                Return addCell
            End Using
        End Function

        ''' <summary>
        ''' 図面の切り取りをかけず貼り付ける
        ''' </summary>
        ''' <param name="pageBreakUnits">改ページユニットリスト</param>
        ''' <param name="source">セル情報</param>
        ''' <returns>結果</returns>
        Private Function GetNotClipImageCell(ByVal pageBreakUnits As IEnumerable(Of IUnit), ByVal source As CellFormatEntity) As CellFormatEntity
            For Each pageBreakUnit As IUnit In pageBreakUnits
                ' Hides every object tagged PAGETOP for each page-break unit before the capture.
                _designDraw.ObjectSelectTag("PAGETOP", pageBreakUnit.DrawKey)
                _designDraw.ObjectVisible = False
            Next

            Dim visibleRectangle As Rectangle = _designDraw.CalculateVisibleRectangle(10)

            Dim addCell As CellFormatEntity = source.Clone()
            ' The visible rectangle's Right and Bottom are used as the size, so the image runs
            ' from the origin to the far edge of the visible content.
            addCell.Image.Data = GetRepaintedImage(visibleRectangle.Right, visibleRectangle.Bottom, 0, 0, False, True)

            Return addCell
        End Function

        ''' <summary>
        ''' 図面を切り取りをかけて貼り付ける
        ''' </summary>
        ''' <param name="pageTopUnit">用紙先頭ユニット</param>
        ''' <param name="source">セル情報</param>
        ''' <returns>結果</returns>
        Private Function GetClipImageCell(ByVal pageTopUnit As IUnit, ByVal source As CellFormatEntity) As CellFormatEntity
            ' Everything is hidden first, then only the objects tagged PAGETOP for this unit are
            ' shown again.
            _designDraw.ObjectSelectAll(True)
            _designDraw.ObjectVisible = False
            _designDraw.ObjectSelectTag("PAGETOP", pageTopUnit.DrawKey)
            _designDraw.ObjectVisible = True

            Dim visibleRectangle As Rectangle = _designDraw.CalculateVisibleRectangle(10)

            Dim addCell As CellFormatEntity = source.Clone()
            ' The capture starts at the visible rectangle's X and Y and has its width and height,
            ' so the result is clipped to that page's content.
            addCell.Image.Data = GetRepaintedImage(visibleRectangle.Width, visibleRectangle.Height, visibleRectangle.X, visibleRectangle.Y, False, True)

            Return addCell
        End Function

        ''' <summary>
        ''' 図面再描画
        ''' </summary>
        ''' <param name="imageWidth">イメージの横幅</param>
        ''' <param name="imageHeight">イメージの縦幅</param>
        ''' <param name="offsetX">切抜き始点X座標</param>
        ''' <param name="offsetY">切抜き始点Y座標</param>
        ''' <param name="viewAll">全体表示を行うか</param>
        ''' <param name="isTrim">空白部分を削除するか</param>
        ''' <returns>
        ''' 図面イメージ
        ''' </returns>
        Private Function GetRepaintedImage(ByVal imageWidth As Integer, ByVal imageHeight As Integer, ByVal offsetX As Integer, ByVal offsetY As Integer _
                , ByVal viewAll As Boolean, ByVal isTrim As Boolean) As Bitmap

            'イメージ生成
            Dim resultImage As Bitmap = New Bitmap(imageWidth, imageHeight)
            ' Renders in a 2x2 grid of tiles. The tile size is rounded up so that two tiles cover
            ' an odd size: a width of 101 gives tiles 51 wide, at 0 and 51, and the excess pixel
            ' falls outside the bitmap.
            Dim segmentWidth As Integer = (resultImage.Width + 1) \ 2
            Dim segmentHeight As Integer = (resultImage.Height + 1) \ 2

            For y As Integer = 0 To 1
                For x As Integer = 0 To 1

                    ' Source tiles are shifted by offsetX and offsetY, but each tile is drawn at
                    ' its unshifted grid position, so the result starts at (0,0).
                    Dim location As Rectangle = New Rectangle(offsetX + segmentWidth * x, offsetY + segmentHeight * y, segmentWidth, segmentHeight)
                    Using image As Image = _designDraw.GetImage(viewAll, location, isTrim)
                        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(resultImage)
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear


                            g.DrawImage(image, segmentWidth * x, segmentHeight * y)
                        End Using
                    End Using
                Next
            Next
            Return resultImage
        End Function

        ''' <summary>
        ''' セルの行をずらす
        ''' </summary>
        ''' <param name="collection">セル情報リスト</param>
        ''' <param name="offsetByImageSize">イメージサイズに応じたオフセットの有無</param>
        ''' <remarks></remarks>
        Private Sub SetOffsetVertical(ByVal collection As CellFormatCollection, ByVal offsetByImageSize As Boolean)
            ' Each cell is first extended by its offset count at its end. Then the next cell is
            ' moved so that it starts offsetCount rows below this cell's first row. For example,
            ' an image starting at row 5 with offset 6 puts the next image at row 11, and the
            ' change cascades down the list.
            For i As Integer = 0 To collection.Count - 1
                '画像セルのずらし数を求める
                Dim imageCell As CellFormatEntity = collection(i)
                Dim offsetCount As Integer = CalculateOffsetCount(imageCell, offsetByImageSize)
                imageCell.OffsetLast(0, offsetCount)

                '次のイメージがある場合オフセットする
                If i <> collection.Count - 1 Then
                    Dim nextImageCell As CellFormatEntity = collection(i + 1)
                    nextImageCell.Offset(0, (imageCell.FirstRow - nextImageCell.FirstRow) + offsetCount)
                End If
            Next
        End Sub

        ''' <summary>
        ''' 次のセルJ間ずらすにの数を計算する
        ''' </summary>
        ''' <param name="imageCell">イメージセル</param>
        ''' <param name="offsetByImageSize">イメージサイズに応じたオフセットの有無</param>
        ''' <returns>オフセット数</returns>
        ''' <remarks></remarks>
        Private Function CalculateOffsetCount(ByVal imageCell As CellFormatEntity, ByVal offsetByImageSize As Boolean) As Integer
            '基本のオフセット
            If Not offsetByImageSize Then
                ' When not sizing by image, every image advances by the same fixed interval.
                Return ImageRowInterval
            End If

            'イメージの高さ分オフセット
            Return CInt(VALRIVIA.Framework.Util.NumberUtils.RoundUp(imageCell.Image.Data.Height / RowHeight, 0))
        End Function

        ''' <summary>
        ''' 改ページプロパティ設置
        ''' </summary>
        ''' <param name="collection">イメージセル</param>
        ''' <returns>設置後セルフォーマット</returns>
        ''' <remarks></remarks>
        Private Function GetPageBreakFormat(ByVal collection As CellFormatCollection) As IEnumerable(Of CellFormatEntity)
            ' Each clipped image gets a page-break cell placed at A1, shifted by the image's first
            ' column and by its first row minus 2. The last image also gets one shifted to its
            ' last row plus 2. An empty collection gives no markers.
            Dim result As New CellFormatCollection
            For i As Integer = 0 To collection.Count - 1
                Dim image As CellFormatEntity = collection(i)
                Dim addCell As New CellFormatEntity() With {.Range = "A1:A1", .PageBreak = 1}
                addCell.Offset(image.FirstColumn, image.FirstRow - 2)
                result.Add(addCell)

                If i <> collection.Count - 1 Then
                    Continue For
                End If

                '最後尾の場合下部にセル作成
                Dim lastCell As New CellFormatEntity() With {.Range = "A1:A1", .PageBreak = 1}
                lastCell.Offset(image.FirstColumn, image.LastRow + 2)
                result.Add(lastCell)
            Next
            Return result
        End Function

        ''' <summary>
        ''' True by default, which steps each image by its own height. False uses ImageRowInterval.
        ''' </summary>
        Public Property AllowOffsetByImageSize() As Boolean = True

    End Class

End Namespace
