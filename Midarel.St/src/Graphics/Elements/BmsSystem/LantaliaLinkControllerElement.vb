' Walks a controller's connected systems in collection order and decides, per page and per
' LANTALIA-LINK number, whether the controller image and the number label still need drawing.
' DrawController finds the controller connected to that outdoor and draws the label. It then
' positions the image with CalculateImageRectangle and draws it with DrawControllerImage. After
' the image, DrawLantaliaLinkLine picks which systems get a line, and DrawNetworkLine routes each
' one above or below depending on the unit's height. Image rectangles stay page-local, and each
' drawing step adds GetPageOffset itself.
Imports System.Drawing
Imports System.IO

Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.Entity
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.BmsSystem
    ''' <summary>
    ''' Draws the LANTALIA-LINK central controller beside the outdoor units, its LANTALIA-LINK number labels
    ''' and the lines from the controller to each connected system.
    ''' </summary>
    Public Class LantaliaLinkControllerElement
        Inherits AbstractControllerElement

        ''' <summary>
        ''' Used for every label drawn here.
        ''' </summary>
        Protected Const FontSize As Single = 11.0F
        Protected Const RemoteControllerImageFactor As Double = 0.7

        '***********************************************************************************
        '* コントローラー描画
        '***********************************************************************************
        Public Sub New(baseGraphics As IDesignGraphics, outdoorPositions As ImagePositionCollection, localServerPosition As ImagePositionEntity)
            MyBase.New(baseGraphics, outdoorPositions, localServerPosition)
        End Sub

        ''' <summary>
        ''' The controller image is drawn once per page, and each LANTALIA-LINK label once per page and
        ''' link number, both on the first system met in collection order.
        ''' </summary>
        Public Sub Draw(controller As ControllerSettingEntity)
            Dim drawedPageList As New List(Of Integer)
            Dim drawedLantaliaLinkList As New List(Of String)
            For Each connectSetting As ConnectSystemEntity In controller.ConnectSystemCollection
                Dim position As ImagePositionEntity = OutdoorPositions.GetImagePosition(connectSetting.No)
                ' A key such as "2_3" means page 2, link 3, so the same link number is labelled
                ' again on another page.
                Dim keyString As String = String.Concat(CStr(position.Page), "_", CStr(connectSetting.LantaliaLinkNo))
                Dim topOutdoorSetting As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(connectSetting.No)
                ' Each system's details come from its own outdoor setting and are passed to
                ' DrawController as the top outdoor.
                Dim topOutdoor As New OutdoorDetails(topOutdoorSetting, Settings, Equipment)

                Dim imageDrawable As Boolean = Not drawedPageList.Contains(position.Page)
                ' Link number 0 never gets a label.
                Dim textDrawable As Boolean = (connectSetting.LantaliaLinkNo <> 0 AndAlso
                                              Not drawedLantaliaLinkList.Contains(keyString))

                DrawController(topOutdoor, imageDrawable, textDrawable)

                If (imageDrawable) Then
                    drawedPageList.Add(position.Page)
                End If
                If (textDrawable) Then
                    drawedLantaliaLinkList.Add(keyString)
                End If
            Next
        End Sub

        Protected Overridable Sub DrawController(topOutdoor As OutdoorDetails, imageDrawable As Boolean, textDrawable As Boolean)
            ' Finds the compliant controller connected to this outdoor; with none, neither label
            ' nor image nor lines are drawn.
            Dim connectSetting As ControllerSettingEntity =
                Settings.CentralControllerSetting.CompliantSettings.GetOutdoorConnectedEntity(topOutdoor.No)

            If connectSetting Is Nothing Then Return

            Dim outdoorPosition As ImagePositionEntity = OutdoorPositions.GetImagePosition(topOutdoor.No)

            If (textDrawable) Then
                DrawLantaliaLinkText(topOutdoor, outdoorPosition)
            End If

            ' Lines are drawn only together with the image, so only the first system on each page
            ' starts line drawing; DrawLantaliaLinkLine then reaches the other systems.
            If (imageDrawable) Then
                Dim model As ControllerModel = Equipment.GetControllerModel(ControllerType.Compliant)
                ' The Bitmap format reads the model's image file and any other format reads its
                ' metafile, both from ImageDirectory.
                Dim imagePath As String = Path.Combine(ImageDirectory, If(Me.ImageFormat = St.ImageFormat.Bitmap, model.Image, model.Metafile))
                Using imageReader As New ImageReader(imagePath)
                    Dim bitmap As Image = imageReader.ReadImage()
                    Dim imageRect As Rectangle = CalculateImageRectangle(bitmap, outdoorPosition)

                    ' The controller setting's name becomes the object name and the model name
                    ' becomes the first label line.
                    DrawControllerImage(bitmap, connectSetting, outdoorPosition, imageRect, connectSetting.Name, model.Name, DrawPosition.Lower)
                    ' Gets the page-local rectangle, because the line helpers apply page offsets
                    ' themselves.
                    DrawLantaliaLinkLine(topOutdoor, imageRect)
                End Using
            End If
        End Sub

        Protected Sub DrawControllerImage(bitmap As Image, controllerSetting As ControllerSettingEntity, outdoorPosition As ImagePositionEntity, imageRect As Rectangle,
                                      bms As BmsEntity, controller As SystemModel, textPosition As DrawPosition)
            ' This overload builds the object name from the BMS system type and the relay
            ' interface device type, then delegates to the other overload.
            Dim objectName As String = String.Format("{0}_{1}", bms.SystemType, DeviceType.RelayInterface)
            DrawControllerImage(bitmap, controllerSetting, outdoorPosition, imageRect, objectName, controller.Name, textPosition)
        End Sub

        Protected Sub DrawControllerImage(bitmap As Image, controllerSetting As ControllerSettingEntity, outdoorPosition As ImagePositionEntity,
                                          imageRect As Rectangle, objectName As String, deviceName As String, textPosition As DrawPosition)

            ' Rectangle is a structure, so the caller's rectangle keeps its page-local Y.
            Dim rect As Rectangle = imageRect
            rect.Y += GetPageOffset(outdoorPosition.Page)
            DrawUnitImage(bitmap, objectName, rect)

            If (Not String.IsNullOrEmpty(deviceName)) Then
                Dim drawString As String = deviceName

                ' The label is the device name, a line break and the controller setting's name; a
                ' Nothing setting leaves the second line empty.
                drawString = drawString & vbCrLf & If(controllerSetting IsNot Nothing, controllerSetting.Name, String.Empty)

                ' The label is left-aligned 20 units above the shifted image top.
                DrawText(objectName, drawString, rect.X, rect.Y - 20, FontSize, True, False, DesignDraw.ObjectHAlignments.Left)
            End If
        End Sub

        Private Function CalculateImageRectangle(bitmap As Image, outdoorPosition As ImagePositionEntity) As Rectangle
            Dim imageRect As New Rectangle

            imageRect.Width = Convert.ToInt32(bitmap.Width * ImageFactor)
            imageRect.Height = Convert.ToInt32(bitmap.Height * ImageFactor)

            ' Centres the image horizontally on the grid line of the controller base column.
            imageRect.X = Convert.ToInt32(GridSize * LantaliaLinkControllerBasePosition.Column - imageRect.Width / 2)
            ' Centres the image on GridSize * (Row + 1) + Offset, two rows below the outdoor's row
            ' centre. E.g. GridSize 100, row 1 and height 60 give Y = 200 + 20 = 220, with the
            ' centre at 250.
            imageRect.Y = GridSize * (outdoorPosition.Row + 1) + Convert.ToInt32(Offset - imageRect.Height / 2)

            Return imageRect
        End Function

        Protected Sub DrawLantaliaLinkText(topOutdoor As OutdoorDetails, outdoorPosition As ImagePositionEntity)
            Dim text As String = String.Format("LANTALIA-LINK {0}", topOutdoor.LantaliaLinkNo)
            ' Excel export raises the label by 40 units instead of 20.
            Dim textOffset As Integer = If(Me.ExportType = St.ExportType.Excel, 40, 20)

            Dim textPoint As New Point
            textPoint.X = outdoorPosition.X
            ' E.g. outdoor Y 300, Offset 50, a non-Excel export and page offset 0 give Y = 230.
            textPoint.Y = outdoorPosition.Y - Offset - textOffset + GetPageOffset(outdoorPosition.Page)

            ' The label is right-aligned at the outdoor's X and drawn under the outdoor's draw
            ' key.
            DrawText(topOutdoor.DrawKey, text, textPoint.X, textPoint.Y, FontSize, False, False, DesignDraw.ObjectHAlignments.Right)
        End Sub

        Private Sub DrawLantaliaLinkLine(topOutdoor As OutdoorDetails, imageRect As Rectangle)
            Dim connectSetting As ControllerSettingEntity =
                        Settings.CentralControllerSetting.CompliantSettings.GetOutdoorConnectedEntity(topOutdoor.No)

            ' Called only from DrawController after the same lookup returned a controller, so
            ' connectSetting is not Nothing here.
            DrawLantaliaLinkLine(topOutdoor, imageRect, connectSetting)
        End Sub

        ''' <summary>
        ''' Draws a line to the top unit, then to each other system of the same controller, one line
        ''' per LANTALIA-LINK number; a system whose number already has a line is skipped, so numbers 1,
        ''' 1, 2 give two lines.
        ''' </summary>
        Protected Sub DrawLantaliaLinkLine(topOutdoor As OutdoorDetails, imageRect As Rectangle, connectSetting As ControllerSettingEntity)
            Dim drawedNumber As New List(Of Integer)

            ' The top unit's line is drawn first and its number recorded, so later systems with
            ' that number get no line.
            DrawNetworkLine(topOutdoor, topOutdoor, imageRect)
            drawedNumber.Add(topOutdoor.LantaliaLinkNo)
            Dim topOutdoorPosition As ImagePositionEntity = OutdoorPositions.GetImagePosition(topOutdoor.No)

            For Each outdoor As ConnectSystemEntity In connectSetting.ConnectSystemCollection

                Dim position As ImagePositionEntity = OutdoorPositions.GetImagePosition(outdoor.No)
                ' Systems laid out before the top unit are skipped: those on an earlier page, or
                ' on the same page further left.
                If position.Page < topOutdoorPosition.Page Then
                    Continue For
                ElseIf position.Page = topOutdoorPosition.Page Then
                    If position.X < topOutdoorPosition.X Then
                        Continue For
                    End If
                End If

                Dim outdoorDetails As New OutdoorDetails(Settings.OutdoorSettings.GetOutdoorSetting(outdoor.No), Settings, Equipment)

                If (drawedNumber.Contains(outdoorDetails.LantaliaLinkNo)) Then
                    Continue For
                End If

                DrawNetworkLine(topOutdoor, outdoorDetails, imageRect)
                drawedNumber.Add(outdoorDetails.LantaliaLinkNo)
            Next
        End Sub

        Protected Overridable Sub DrawNetworkLine(baseOutdoor As OutdoorDetails, targetOutdoor As OutdoorDetails, imageRect As Rectangle)
            Dim points As New PointFCollection

            Dim basePosition As ImagePositionEntity = OutdoorPositions.GetImagePosition(baseOutdoor.No)
            Dim position As ImagePositionEntity = OutdoorPositions.GetImagePosition(targetOutdoor.No)

            ' アウトドアと同じ位置の場合、上を通す
            If (position.Top = basePosition.Top) Then
                DrawUpperLine(position, imageRect)
            Else
                ' targetOutdoor is passed as DrawLowerLine's topOutdoor, so the wiring system and
                ' controller name drawn there belong to the target.
                DrawLowerLine(basePosition, position, targetOutdoor, imageRect)
            End If

            points.Offset(0, GetPageOffset(position.Page))

            ' ライン描画 
            Dim lineWidth As Single = 1.5
            If Settings.CentralControllerSetting.BmsSystem = Midarel.SystemTypes.None AndAlso Settings.CentralControllerSetting.NetworkSystem = Midarel.SystemTypes.None Then
                lineWidth = 0.5
            End If
            DrawLines(points, lineWidth)
        End Sub

        Private Sub DrawUpperLine(outdoorPosition As ImagePositionEntity, imageRect As Rectangle)
            Dim points As New PointFCollection

            ' アウトドア上
            points.Add(imageRect.Right, imageRect.Y + Convert.ToInt32(imageRect.Height / 2))
            ' The upper route leaves the image's right edge at its vertical centre and runs to
            ' half a column past the controller base column.
            points.Add(GridSize * (LantaliaLinkControllerBasePosition.Column + 1) - Offset, points(points.Count - 1).Y)
            ' It then turns to the centre of the outdoor's row and runs right to x = Column *
            ' GridSize.
            points.Add(points(points.Count - 1).X, GridSize * (outdoorPosition.Row - 1) + Offset)
            points.Add(GridSize * outdoorPosition.Column, points(points.Count - 1).Y)

            points.Offset(0, GetPageOffset(outdoorPosition.Page))

            ' ライン描画
            DrawLines(points, If(Settings.CentralControllerSetting.BmsSystem = Midarel.SystemTypes.None AndAlso Settings.CentralControllerSetting.NetworkSystem = Midarel.SystemTypes.None, 0.5F, 1.5F))
        End Sub

        Private Sub DrawLowerLine(basePosition As ImagePositionEntity, outdoorPosition As ImagePositionEntity, topOutdoor As OutdoorDetails, imageRect As Rectangle)
            Dim points As New PointFCollection

            '  アウトドア下 1(2)
            If Settings.CentralControllerSetting.BmsSystem = Midarel.SystemTypes.None AndAlso Settings.CentralControllerSetting.NetworkSystem = Midarel.SystemTypes.None Then
                ' With neither a BMS nor a network system, a thin stub is drawn instead. E.g.
                ' GridSize 100, left 170 and width 60 give x 170 to 150, then down 200, then right
                ' 150 to x 300.
                points.Add(imageRect.Left, Convert.ToSingle(imageRect.Top + imageRect.Height / 2))
                points.Add(points(points.Count - 1).X - Offset + Convert.ToInt32(imageRect.Width / 2), points(points.Count - 1).Y)
                points.Add(points(points.Count - 1).X, points(points.Count - 1).Y + GridSize * 2)
                points.Add(points(points.Count - 1).X + GridSize + Offset, points(points.Count - 1).Y)

                ' ページのオフセットを行う
                points.Offset(0, GetPageOffset(basePosition.Page))

                ' ライン描画
                DrawLines(points, 0.5F)

            Else

                ' All other setups start at the image's bottom centre and go down one grid.
                Dim x As Integer = imageRect.Left + Convert.ToInt32(imageRect.Width / 2)
                Dim y As Integer = imageRect.Bottom

                points.Add(x, y)
                points.Add(points(points.Count - 1).X, points(points.Count - 1).Y + GridSize)
                ' On the same page the route steps right by Offset, goes down by GridSize less
                ' half the image height, then right one grid. On another page only the stub is
                ' drawn, with the wiring system 15 units below its end.
                If outdoorPosition.Page = basePosition.Page Then
                    points.Add(points(points.Count - 1).X + Offset, points(points.Count - 1).Y)
                    points.Add(points(points.Count - 1).X, points(points.Count - 1).Y + GridSize - Convert.ToInt32(imageRect.Height / 2))
                    points.Add(points(points.Count - 1).X + GridSize, points(points.Count - 1).Y)

                    ' ページのオフセットを行う
                    points.Offset(0, GetPageOffset(basePosition.Page))

                    ' ライン描画
                    DrawLines(points, 1.5F)

                Else

                    ' ページのオフセットを行う
                    points.Offset(0, GetPageOffset(basePosition.Page))

                    ' ライン描画
                    DrawLines(points, 1.5F)
                    ' アウトドア間配線方式
                    DrawText(String.Empty, topOutdoor.WiringSystem, Convert.ToInt32(points(points.Count - 1).X), Convert.ToInt32(points(points.Count - 1).Y) + 15, FontSize, False, False, DesignDraw.ObjectHAlignments.Center)

                End If

                ' When the target is on a later page, the route goes on there. It runs from the
                ' top of the target row at x + Offset down to the row centre, then right to the
                ' unit, shifted by the target's page offset.
                If (outdoorPosition.Page > basePosition.Page) Then
                    ' 上のアウトドア下の点と同じ場合、直線が上のアウトドアを横切ることになる
                    ' その場合、前のアウトドアの上矢印と重なり、矢印の色が変わってしまうことがある
                    ' 上のアウトドアを横切る位置の場合、x座標に調整幅を加える
                    points.Clear()
                    points.Add(x + Offset, GridSize * (outdoorPosition.Row - 1))
                    points.Add(points(points.Count - 1).X, points(points.Count - 1).Y + Offset)
                    points.Add(GridSize * outdoorPosition.Column, points(points.Count - 1).Y)

                    ' ページのオフセットを行う
                    points.Offset(0, GetPageOffset(outdoorPosition.Page))

                    ' ライン描画
                    DrawLines(points, 1.5F)

                    ' The lookup uses the target outdoor's number, and that controller's name is
                    ' centred 15 units above the route's start.
                    Dim targetController As ControllerSettingEntity =
                        Settings.CentralControllerSetting.CompliantSettings.GetOutdoorConnectedEntity(topOutdoor.No)
                    DrawText(String.Empty, targetController.Name, Convert.ToInt32(points(0).X), Convert.ToInt32(points(0).Y - 15), FontSize, False, False, DesignDraw.ObjectHAlignments.Center)
                End If
            End If
        End Sub

        Private Sub DrawScheduleTimer(target As ControllerSettingEntity, parentObjectName As String, parentDrawRect As Rectangle)
            Dim model As ControllerModel = Equipment.GetControllerModel(ControllerType.ScheduleTimer)
            Dim imagePath As String = Path.Combine(ImageDirectory, If(Me.ImageFormat = St.ImageFormat.Bitmap, model.Image, model.Metafile))

            Using reader As New ImageReader(imagePath)
                Dim remoconImage As Image = reader.ReadImage()
                Dim imageRect As New Rectangle
                imageRect.X = parentDrawRect.Right + 15
                imageRect.Y = parentDrawRect.Top
                imageRect.Width = Convert.ToInt32(remoconImage.Width * RemoteControllerImageFactor)
                imageRect.Height = Convert.ToInt32(remoconImage.Height * RemoteControllerImageFactor)

                ' オブジェクト描画
                Dim objectName As String = String.Format("{0}_{1}", parentObjectName, model.No)
                DrawUnitImage(remoconImage, objectName, imageRect)

                ' 線の上下の位置
                Dim lineOffset As Integer = Convert.ToInt32(parentDrawRect.Width / 4)
                DrawLine(parentDrawRect.Right, parentDrawRect.Top + lineOffset, imageRect.Left, parentDrawRect.Top + lineOffset)
                DrawText(objectName, model.Name, imageRect.Right, parentDrawRect.Bottom + 20, FontSize, False, False, DesignDraw.ObjectHAlignments.Right)
            End Using
        End Sub

        ''' <summary>
        ''' DrawController passes Lower.
        ''' </summary>
        Protected Enum DrawPosition
            Upper
            Lower
        End Enum

    End Class
End Namespace
