' Draws a placeholder unit. It loads the item's image from ImageDirectory in the current
' ImageFormat, centres it at full size in its grid cell and draws it. It then attaches the hotspot
' and search tag, writes the capacity name at the image's top-left corner, and finally draws the
' pipe to its parent through ConnectElement. Every step after ReadImage runs inside the Using
' block, so the reader stays open until the pipe is drawn.
Imports System.Drawing
Imports System.IO
Imports Midarel.St.Controller
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Piping
    Public Class DummyElement
        Inherits AbstractPipingElement

#Region " 定数定義 "
        Const FontSize As Single = 7.0F
#End Region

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

        ''' <summary>
        ''' 描画
        ''' </summary>
        ''' <param name="item"></param>
        Public Sub Draw(ByVal item As DrawItemEntity)
            Dim imageFilePath As String = Path.Combine(Me.ImageDirectory, item.ImageFile(Me.ImageFormat))
            Using reader As New ImageReader(imageFilePath)
                Dim img As Image = reader.ReadImage()

                Dim imageRect As New Rectangle

                ' The image is centred in the 60 by 120 cell and shifted by the quarter sizes,
                ' with 80 added to Y. A 40 by 50 image at column 2, row 1 gets X = 120 + 10 + 15 =
                ' 145 and Y = 120 + 35 + 30 + 80 = 265.
                imageRect.X = CInt((item.DrawColumn * GridWidth) + (GridWidth - img.Width) / 2) + QuarterWidth
                imageRect.Y = CInt((item.DrawRow * GridHeight) + (GridHeight - img.Height) / 2 + QuarterHeight) + 80
                imageRect.Width = img.Width
                imageRect.Height = img.Height

                Me.DrawUnitImage(img, item.Key, imageRect)

                Me.SetImageTagForSearch(item)
                Me.DrawInformation(item, imageRect)
                ' The pipe ends at imageRect.X, so it meets the image's left edge.
                Me.DrawConnectInformation(item, imageRect)
            End Using
        End Sub

        ''' <summary>
        ''' 情報テキスト描画
        ''' </summary>
        ''' <param name="item"></param>
        ''' <param name="imageRect"></param>
        ''' <remarks></remarks>
        Private Sub DrawInformation(ByVal item As DrawItemEntity, ByVal imageRect As Rectangle)
            Dim infoPoint As Point = New Point(imageRect.X + 0, imageRect.Y + 0)
            ' The text uses the item's Key and its search tag, so it is tagged the same way as the
            ' image.
            Me.DrawText(item.Key, String.Format("{0}", item.CapacityName), infoPoint.X, infoPoint.Y, FontSize, _
                        True, False, DesignDraw.ObjectHAlignments.Center, Me.CreateTagForSearch(item))
        End Sub

    End Class
End Namespace
