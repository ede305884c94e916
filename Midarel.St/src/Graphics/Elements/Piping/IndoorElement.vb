' Draws an indoor unit. Its image is loaded and scaled by Magnification, centred in its grid cell
' and drawn, and then tagged. Its information lines are handed to InformationElement to the right
' of the image. A missing capacity name is flagged with a red outline. After the image reader is
' closed, a PMV mark is drawn for PMV units, and then the pipe to the parent is drawn with
' ConnectElement, ending at the left edge of the scaled rectangle.
Imports System.Drawing
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Piping
    Public Class IndoorElement
        Inherits AbstractPipingElement

#Region " 定数定義 "

        Const FontSize As Single = 7.0F

#End Region

        ''' <summary>
        ''' 画像の表示倍率
        ''' </summary>
        ''' <remarks></remarks>
        Private ReadOnly Property Magnification() As Double
            Get
                ' Any format other than Bitmap is drawn at 45 percent. A 100 by 80 image then
                ' becomes 45 by 36, while a bitmap keeps its pixel size.
                If (Me.ImageFormat <> ImageFormat.Bitmap) Then
                    Return 0.45
                End If
                Return 1.0
            End Get
        End Property

#Region " コンストラクタ "

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseGraphics">描画オブジェクト</param>
        ''' <param name="map">空間管理オブジェクト</param>
        ''' <param name="allowPageBreak">改ページ対応ならTrue, そうでなければ False を指定してください。</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal map As MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

#End Region

#Region " 描画処理 "

        ''' <summary>
        ''' 描画実行
        ''' </summary>
        ''' <param name="item">描画アイテム</param>
        ''' <remarks></remarks>
        Public Sub Draw(ByVal item As DrawItemEntity)
            ' The cast assumes the item's DrawUnit is IndoorDetails.
            Dim indoor As IndoorDetails = CType(item.DrawUnit, IndoorDetails)
            Dim imageRect As Rectangle = Rectangle.Empty

            Using reader As New ImageReader(Path.Combine(Me.ImageDirectory, indoor.ImageFile(Me.ImageFormat)))
                Dim img As Image = reader.ReadImage()

                imageRect = Me.CreateDrawRect(item, img)
                Me.DrawUnitImage(img, item.Key, imageRect)

                Me.SetImageTagForSearch(item)
                Me.DrawInformation(indoor, item, imageRect)

                ' An empty or Nothing capacity name draws the red outline after the text, while
                ' the image size is still known.
                If (String.IsNullOrEmpty(indoor.CapacityName)) Then
                    Me.DrawCapacityError(imageRect)
                End If
            End Using

            ' The PMV mark and the pipe need only the item and the rectangle, so they are drawn
            ' after the reader is disposed.
            If (indoor.IsPmv) Then
                Me.DrawPmvElement(item)
            End If

            Me.DrawConnectInformation(item, imageRect)
        End Sub

        ''' <summary>
        ''' 描画領域生成
        ''' </summary>
        ''' <param name="item"></param>
        ''' <remarks></remarks>
        Private Function CreateDrawRect(ByVal item As DrawItemEntity, ByVal bitmap As Image) As Rectangle
            '画像のサイズ取得
            Dim imageSize As New Size(CInt(bitmap.Width * Me.Magnification), CInt(bitmap.Height * Me.Magnification))

            Dim drawRect As New Rectangle()
            ' The division is done in Double and the whole sum is rounded once by CInt. A 44 by 36
            ' scaled image at column 1, row 1 gives X = 60 + 8 + 15 = 83 and Y = 120 + 42 + 30 +
            ' 80 = 272.
            drawRect.X = CInt((item.DrawColumn * GridWidth) + (GridWidth - imageSize.Width) / 2 + QuarterWidth)
            drawRect.Y = CInt((item.DrawRow * GridHeight) + (GridHeight - imageSize.Height) / 2 + QuarterHeight) + 80
            drawRect.Width = imageSize.Width
            drawRect.Height = imageSize.Height

            Return drawRect
        End Function

        ''' <summary>
        ''' Traces a red line one pixel outside the image, starting at the top-left corner and
        ''' running down the left side, across the bottom and up the right side.
        ''' </summary>
        Private Sub DrawCapacityError(ByVal imageRect As Rectangle)
            Dim pts As New PointCollection
            pts.Add(imageRect.Left - 1, imageRect.Top - 1)

            pts.Add(pts(0).X, imageRect.Bottom + 1)
            pts.Add(imageRect.Right + 1, pts(1).Y)
            pts.Add(pts(2).X, pts(0).Y)

            Me.DrawLines(pts, 1.0F, 2, ColorTranslator.ToHtml(Color.Red))
        End Sub

        ''' <summary>
        ''' 情報テキスト描画
        ''' </summary>
        ''' <param name="indoor">対象の屋内機</param>
        ''' <param name="item"></param>
        ''' <param name="imageRect"></param>
        ''' <remarks></remarks>
        Private Sub DrawInformation(ByVal indoor As IndoorDetails, ByVal item As DrawItemEntity, ByVal imageRect As Rectangle)
            ' Text starts 15 to the right of the image at its top edge; layout and tagging of the
            ' lines is left to InformationElement.
            Dim infoPoint As New Point(imageRect.Right + (LineSize * 5), imageRect.Y)
            Dim factory As New GeneratorFactory()
            Dim generator As AbstractStringsGenerator = factory.Create(indoor, item, Me.Settings)
            Me.DrawInformationText(item, infoPoint, FontSize, generator.Generate("pi"))
        End Sub

#End Region

    End Class
End Namespace
