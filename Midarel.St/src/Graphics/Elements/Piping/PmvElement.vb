' Draws the PMV attachment of an indoor unit. Draw skips indoors whose IsPmv is false; otherwise
' it reads the PMV image for the current format and places it with CreateDrawRect. It draws the
' image and the name label under "PMV" + item key, so both share one object name distinct from the
' indoor's key. The image ends up at half the Magnification scale.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Graphics.Elements.Piping

    Public Class PmvElement : Inherits AbstractPipingElement

        Private Const FontSize As Single = 6

        ''' <summary>
        ''' Scale applied before the further halving in CreateDrawRect: 0.4 for raster images and
        ''' 0.8 for vector images.
        ''' </summary>
        Private ReadOnly Property Magnification As Double
            Get
                If (ImageFormat <> ImageFormats.Vector) Then
                    Return 0.4
                End If

                Return 0.8
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal map As Controller.MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

        Public Sub Draw(ByVal item As DrawItemEntity)
            Dim indoor As Entity.IndoorDetails = CType(item.DrawUnit, Entity.IndoorDetails)
            ' The check comes before the image is opened, so non-PMV indoors read no file.
            If (Not indoor.IsPmv) Then Return
            Using reader = New ImageReader(System.IO.Path.Combine(ImageDirectory, indoor.PmvImage(ImageFormat)))
                Dim bitmap As Image = reader.ReadImage()
                Dim drawRect As Rectangle = CreateDrawRect(item, bitmap)
                DrawUnitImage(bitmap, "PMV" + item.Key, drawRect)
                SetTagForSearch(item)
                DrawInformation(indoor, item, drawRect)
            End Using
        End Sub

        ''' <summary>
        ''' 描画領域を作成します。
        ''' </summary>
        ''' <returns>描画領域を返します。</returns>
        Private Function CreateDrawRect(ByVal item As DrawItemEntity, ByVal bitmap As Image) As Rectangle
            Dim indoor As Entity.IndoorDetails = CType(item.DrawUnit, Entity.IndoorDetails)
            ' A positive OffsetColumn moves the image that many grid cells to the left.
            Dim column As Integer = item.DrawColumn - indoor.OffsetColumn
            Dim row As Integer = item.DrawRow
            ' Example: a 200 × 100 raster bitmap becomes 80 × 40 here and 40 × 20 in the returned
            ' rectangle.
            Dim imageSize = New Size(bitmap.Width * Magnification, bitmap.Height * Magnification)
            Dim x As Integer = CInt((column * Constant.GridWidth) + ((Constant.GridWidth - imageSize.Width) / 2)) + (Constant.HarfWidth + Constant.QuarterWidth)
            ' Vertical centring uses the halved height, matching the rectangle. The QuarterHeight
            ' and fixed +80 follow the same scheme as JointElement's CreateDrawRect.
            Dim y As Integer = CInt((row * Constant.GridHeight) + ((Constant.GridHeight - (imageSize.Height / 2)) / 2) + Constant.QuarterHeight) + 80
            Return New Rectangle(x, y, imageSize.Width / 2, imageSize.Height / 2)
        End Function

        Private Sub DrawInformation(ByVal indoor As Entity.IndoorDetails, ByVal item As DrawItemEntity, ByVal imageRect As Rectangle)
            ' Anchors the label just inside the image's right edge, six line sizes below its
            ' bottom.
            Dim infoPoint As Point = New Point(imageRect.Right - (Constant.LineSize * 2), imageRect.Bottom + (Constant.LineSize * 6))

            Dim str As String = $"{indoor.PmvName}"
            DrawText("PMV" + item.Key, str, infoPoint.X, infoPoint.Y, FontSize, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Right, CreateTagForSearch(item))
        End Sub

    End Class

End Namespace
