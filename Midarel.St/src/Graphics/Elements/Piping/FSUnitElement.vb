' Draws an FSUnit. The unit's image is loaded from ImageDirectory and drawn at half its pixel
' size, centred in its grid cell. The hotspot and search tag are attached, and the capacity name
' is written above or below the image depending on the branch setting. The pipe to the parent is
' then drawn through ConnectElement, which ends at the left edge of the scaled rectangle.
Imports System.Drawing
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Piping
    Public Class FSUnitElement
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
        ''' 描画実行
        ''' </summary>
        ''' <param name="unit">対象ユニット</param>
        ''' <remarks></remarks>
        Public Sub Draw(ByVal unit As DrawItemEntity)
            ' The cast assumes the item's DrawUnit is FSUnitDetails; other detail types fail here.
            Dim fsUnit As FSUnitDetails = CType(unit.DrawUnit, FSUnitDetails)
            Dim unitImage As String = Path.Combine(Me.ImageDirectory, fsUnit.ImageFile(Me.ImageFormat))

            Using reader As New ImageReader(unitImage)
                Dim img As Image = reader.ReadImage

                Dim imageRect As New Rectangle
                ' Centring uses the halved size. A 40-pixel-wide image at column 1 is drawn 20
                ' wide at X = 60 + 20 + 15 = 95.
                imageRect.X = CInt((unit.DrawColumn * GridWidth) + (((GridWidth - (img.Width / 2))) / 2)) + QuarterWidth
                ' The same rule applies vertically with the 80 offset. An 80-pixel-high image at
                ' row 1 is drawn 40 high at Y = 120 + 40 + 30 + 80 = 270.
                imageRect.Y = CInt((unit.DrawRow * GridHeight) + ((GridHeight - (img.Height / 2)) / 2) + QuarterHeight) + 80
                imageRect.Width = CInt(img.Width / 2)
                imageRect.Height = CInt(img.Height / 2)

                Me.DrawUnitImage(img, unit.Key, imageRect)

                Me.SetImageTagForSearch(unit)
                Me.DrawInformation(fsUnit, unit, imageRect)
                Me.DrawConnectInformation(unit, imageRect)
            End Using
        End Sub

        ''' <summary>
        ''' 情報テキスト描画
        ''' </summary>
        ''' <param name="fsUnit"></param>
        ''' <param name="unit"></param>
        ''' <param name="imageRect"></param>
        ''' <remarks></remarks>
        Private Sub DrawInformation(ByVal fsUnit As FSUnitDetails, ByVal unit As DrawItemEntity, ByVal imageRect As Rectangle)
            Dim infoPoint As Point

            ' When Branch is 1 the capacity text goes 21 below the image's bottom; otherwise it
            ' goes 3 above the top, both 3 in from the left edge.
            If (fsUnit.Branch = 1) Then
                infoPoint = New Point(imageRect.X + LineSize, imageRect.Bottom + (LineSize * 7))
            Else
                infoPoint = New Point(imageRect.X + LineSize, imageRect.Top - LineSize)
            End If

            ' Multi-port units are left-aligned and all others centred, and the flag passed after
            ' the font size is the inverse of IsMultiPort.
            Dim hAlignment As DesignDraw.ObjectHAlignments = CType(If(fsUnit.IsMultiPort, DesignDraw.ObjectHAlignments.Left, DesignDraw.ObjectHAlignments.Center), DesignDraw.ObjectHAlignments)
            Me.DrawText(unit.Key, String.Format("{0}", fsUnit.CapacityName), infoPoint.X, infoPoint.Y, _
                        FontSize, Not fsUnit.IsMultiPort, False, hAlignment, Me.CreateTagForSearch(unit))
        End Sub

    End Class
End Namespace
