' Draws a piping joint (branch) unit. Draw expects a DrawItemEntity whose DrawUnit is a
' JointDetails and picks the joint's image file for the current image format, remapping it through
' DxfImageManager for DXF export. It then reads the image, places it in its grid cell with
' CreateDrawRect, and draws the image, the search tag and the connection information under
' unit.Key. The capacity label from DrawInformation is added only for Excel and PDF export, and it
' is positioned from the same rectangle so that label and image stay together.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Graphics.Elements.Piping

    Public Class JointElement : Inherits AbstractPipingElement

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal map As Controller.MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

        Public Sub Draw(ByVal unit As DrawItemEntity)
            ' The cast throws if DrawUnit is not a JointDetails, so only joint items may be routed
            ' here.
            Dim joint As Entity.JointDetails = CType(unit.DrawUnit, Entity.JointDetails)
            Dim imagePath As String = joint.ImageFile(Me.ImageFormat)
            If Me.ExportType = ExportType.Dxf Then
                Dim dxfManager As Manager.DxfImageManager = New Manager.DxfImageManager()
                imagePath = dxfManager.GetUseFileName(imagePath)
            End If
            ' The reader is disposed at the end of the Using block, so every use of bitmap must
            ' stay inside it.
            Using reader = New ImageReader(System.IO.Path.Combine(ImageDirectory, imagePath))
                Dim bitmap As Image = reader.ReadImage()
                Dim drawRect As Rectangle = CreateDrawRect(unit, bitmap)
                DrawUnitImage(bitmap, unit.Key, drawRect)
                SetImageTagForSearch(unit)
                If Me.ExportType = ExportType.Excel OrElse Me.ExportType = ExportType.Pdf Then
                    DrawInformation(joint, unit, drawRect)
                End If
                DrawConnectInformation(unit, drawRect)
            End Using
        End Sub

        Private Function CreateDrawRect(ByVal unit As DrawItemEntity, ByVal bitmap As Image) As Rectangle
            Dim rect As Rectangle = New Rectangle()

            ' Centres the bitmap in its grid cell. For example, column 2 with a grid width of 100
            ' and a 40-wide bitmap gives 200 + 30 before QuarterWidth is added. An odd width
            ' difference yields a .5 that CInt rounds to even.
            Dim x As Integer = CInt(unit.DrawColumn * Constant.GridWidth + ((Constant.GridWidth - bitmap.Width) / 2)) + Constant.QuarterWidth
            ' Applies the same centring vertically, then adds QuarterHeight and a fixed 80-unit
            ' downward shift; unlike x, the quarter offset here is inside the CInt.
            Dim y As Integer = CInt(unit.DrawRow * Constant.GridHeight + ((Constant.GridHeight - bitmap.Height) / 2) + Constant.QuarterHeight) + 80
            rect.X = x
            rect.Y = y
            rect.Width = bitmap.Width
            rect.Height = bitmap.Height

            Return rect
        End Function

        Private Sub DrawInformation(ByVal joint As Entity.JointDetails, ByVal unit As DrawItemEntity, ByVal imageRect As Rectangle)
            Dim infoPoint As Point

            ' Branch 2 puts the label below the image, and the Excel and PDF x positions differ.
            ' Any other branch value puts it to the right of the image, just above its top.
            If joint.Branch = 2 Then
                Dim x As Integer
                If (Me.ExportType = ExportType.Excel) Then
                    x = imageRect.Right - (Constant.LineSize * 2)
                Else
                    x = imageRect.Right + Constant.LineSize
                End If

                Dim y As Integer = imageRect.Bottom + (Constant.LineSize * 6)
                infoPoint = New Point(x, y)

            Else
                Dim x As Integer = imageRect.Right + (Constant.LineSize * 2)
                Dim y As Integer = imageRect.Top - Constant.LineSize
                infoPoint = New Point(x, y)
            End If

            Dim pointColor As Color
            If joint.PageBreakMarker = True Then
                pointColor = Drawing.Color.OrangeRed
            Else
                pointColor = Color.Black
            End If

            Dim str As String = $"{joint.CapacityName}"
            Dim sz As Single = 7
            Dim font As Font = New Font("Arial", sz)

            ' Measures the text at 7 pt only to decide whether it overflows a grid cell. The font
            ' is disposed right after, because DrawText takes a size rather than the Font.
            Dim Size As Size = TextRenderer.MeasureText(str, font)
            font.Dispose()
            If joint.Branch = 2 Then
                ' Only branch-2 labels shrink: one wider than GridWidth drops to 6 pt and moves
                ' left by one LineSize.
                If Size.Width > Constant.GridWidth Then
                    sz = 6
                    infoPoint.Offset(-Constant.LineSize, 0)
                End If
            End If

            DrawText(unit.Key, str, infoPoint.X, infoPoint.Y, sz, pointColor, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Right, CreateTagForSearch(unit))

        End Sub

    End Class

End Namespace
