' Draws a joint image from the vector image file named in the unit's joint details, then records
' where the image was placed. Draw places the image at the caller's X. Its top comes from the
' parent offset point, the indoor and FS unit positions already stored in the shared
' BluePrintStatus, and the unit's draw index. The placement is appended to the status whether or
' not piping output is enabled, so the status gets an entry for every joint passed to Draw.
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.Entity

Namespace Graphics.Elements.Blueprint
    ''' <summary>
    ''' ジョイント図の描画を行うクラスです。
    ''' </summary>
    Public Class JointElement
        Inherits AbstractElement

#Region "       CONSTRUCTOR"

        ''' <summary>
        ''' 新しいインスタンスを生成します。
        ''' </summary>
        ''' <param name="baseGraphics"></param>
        ''' <param name="drawing"></param>
        ''' <param name="status"></param>
        ''' <remarks></remarks>
        Public Sub New(baseGraphics As IDesignGraphics, drawing As Entity.DrawingEntity, status As BluePrintStatus)
            MyBase.New(baseGraphics)

            ' The status is shared with the caller: Draw reads indoor and FS unit positions from
            ' it and appends each joint's position to it.
            Me._drawing = drawing
            Me._status = status
        End Sub 'New

#End Region

#Region "       CONST"

        ''' <summary>
        ''' 冷媒個数を取得します。
        ''' </summary>
        ''' <remarks></remarks>
        Private Const YJointPipeCount As Integer = 2

#End Region

#Region "       MEMBER VARIABLE"

        ''' <summary>
        ''' ドローイング
        ''' </summary>
        ''' <remarks></remarks>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>
        ''' ブループリント作製状況を保持します。
        ''' </summary>
        ''' <remarks></remarks>
        Private _status As BluePrintStatus

#End Region

#Region "       Methods"

        ''' <summary>
        ''' ID：JointにJoint図を描画します。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Public Sub Draw(unit As DrawItemEntity, ByRef imagePoint As Point, offsetPoint As Point)

            System.Threading.Thread.Sleep(1)

            Dim joint As JointDetails = unit.DrawUnit
            Dim rect As New Rectangle

            ' The image is always read from the vector file, whatever the element's ImageFormat
            ' is; the reader is disposed when the Using block ends, after the bitmap size has been
            ' copied into rect.
            Using reader As New ImageReader(System.IO.Path.Combine(ImageDirectory, joint.ImageFile(ImageFormat.Vector)))
                Dim bitmap As Image = reader.ReadImage()

                Dim index As Integer = DrawRevisionHelper.GetDrawIndex(unit)

                rect.X = imagePoint.X
                rect.Y = GetDrawTopPoint(unit, imagePoint, offsetPoint)
                rect.Width = bitmap.Width
                rect.Height = bitmap.Height

                ' Only the painting depends on the piping option; rect is filled either way, so
                ' the position recorded below is valid even when nothing is painted.
                If Settings.OptionSetting.IsOutputPiping() Then
                    DrawUnitImage(bitmap, unit.Key, rect)
                End If
            End Using

            ' The offsets and the current joint row are stored with the rectangle; Row is taken
            ' from JointCountPosition at the moment of the call.
            _status.JointImagePosition.Add(New ImagePositionEntity With {.No = unit.No, .X = rect.X, .Y = rect.Y, .Width = rect.Width, .Height = rect.Height, .OffsetX = offsetPoint.X, .OffsetY = offsetPoint.Y, .Row = _status.JointCountPosition.Row})

        End Sub

        Private Function GetDrawTopPoint(unit As DrawItemEntity, ByRef imagePoint As Point, offsetPoint As Point) As Integer
            ' The top is the base chosen by GetBaseTopPoint plus a small step per draw index, e.g.
            ' a base of 300 and draw index 2 give 320.
            Return GetBaseTopPoint(imagePoint, offsetPoint) + GetOffsetTopPoint(unit)
        End Function

        ''' <summary>
        ''' Chooses between the parent's Y and the image's Y. If any indoor or FS unit image already
        ''' recorded lies strictly between them vertically, the joint drops to imagePoint.Y;
        ''' otherwise it stays level with parentPoint.Y. For example, parent Y 100, image Y 300 and
        ''' an indoor unit at Y 200 give 300, while with no unit in between the result is 100.
        ''' </summary>
        Private Function GetBaseTopPoint(ByRef imagePoint As Point, parentPoint As Point) As Integer

            Dim imagePoss() As ImagePositionCollection = {_status.IndoorImagePositions, _status.FSUnitImagePosition}

            For Each images In imagePoss

                For Each item As ImagePositionEntity In images
                    If (parentPoint.Y < item.Y) AndAlso (item.Y < imagePoint.Y) Then
                        Return imagePoint.Y
                    End If
                Next

            Next

            Return parentPoint.Y
        End Function

        ''' <summary>
        ''' Index 0 adds nothing; any other index adds 8 per step plus 4, so indexes 1, 2 and 3 add
        ''' 12, 20 and 28.
        ''' </summary>
        Private Function GetOffsetTopPoint(unit As DrawItemEntity) As Integer
            Dim drawIndex As Integer = DrawRevisionHelper.GetDrawIndex(unit)
            Return (drawIndex * 8) + If(drawIndex = 0, 0, 4)
        End Function

#End Region

    End Class
End Namespace
