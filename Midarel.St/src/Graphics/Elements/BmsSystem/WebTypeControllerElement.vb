' Draws the web-type central controller for a line of outdoor units, along with its LANTALIA link
' wiring. DrawController returns without drawing when there is no BMS entity, no matching system
' model or no setting connected to the top outdoor. Otherwise it can draw the link text and,
' separately, the controller image with its link line; the image sits in the row above the top
' outdoor. The DrawNetworkLine override chooses DrawUpperLine for outdoors level with the base
' outdoor and DrawLowerLine for the rest, including those on other pages.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.BmsSystem

    Public Class WebTypeControllerElement
        Inherits LantaliaLinkControllerElement

        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal outdoorPositions As ImagePositionCollection, _
                       ByVal localServerPosition As ImagePositionEntity)
            MyBase.New(baseGraphics, outdoorPositions, localServerPosition)
        End Sub


        Protected Overrides Overloads Sub DrawController(ByVal topOutdoor As OutdoorDetails, ByVal imageDrawable As Boolean, ByVal textDrawable As Boolean)
            Dim bmsEntity As BmsEntity = GetTargetBmsEntity()
            If (bmsEntity Is Nothing) Then
                Return
            End If

            Dim model As SystemModel = GetSystemModel(GetTargetBmsSystem(), DeviceType.CentralController)
            If (model Is Nothing) Then
                Return
            End If

            ' A top outdoor with no connected BMS setting gets nothing drawn, not even its text.
            Dim setting As ControllerSettingEntity = Settings.CentralControllerSetting.BmsSystemSettings.GetOutdoorConnectedEntity(topOutdoor.No)
            If setting Is Nothing Then
                Return
            End If

            ' The text and image flags are checked separately, so either one can be drawn without
            ' the other.
            Dim outdoorPos As ImagePositionEntity = OutdoorPositions.GetImagePosition(topOutdoor.No)

            ' TCCリンク名称を描画する
            If (textDrawable = True) Then
                DrawLantaliaLinkText(topOutdoor, outdoorPos)
            End If

            ' TCC画像を描画する
            If (imageDrawable = True) Then
                Dim imagePath As String = model.GetImagePath(ImageDirectory, ImageFormat)

                Using reader As New ImageReader(imagePath)
                    Dim controllerImage As Image = reader.ReadImage()
                    Dim imageRect As Rectangle = CalculateImageRectangle(controllerImage, outdoorPos)

                    DrawControllerImage(controllerImage, setting, outdoorPos, imageRect, bmsEntity, model, DrawPosition.Upper)

                    DrawLantaliaLinkLine(topOutdoor, imageRect)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Scales the image by 0.8 and centres it horizontally on column 2.5 (x 360) and vertically
        ''' in the row above the outdoor. For example, a 100 by 60 image for an outdoor in row 3
        ''' becomes 80 by 48 at X 320, Y = 288 + 72 - 24 = 336.
        ''' </summary>
        Private Function CalculateImageRectangle(ByVal bitmap As Image, ByVal outdoorPosition As ImagePositionEntity) As Rectangle
            Dim result As New Rectangle
            result.Width = Convert.ToInt32(bitmap.Width * Constant.ImageFactor)
            result.Height = Convert.ToInt32(bitmap.Height * Constant.ImageFactor)
            result.X = Convert.ToInt32(Constant.GridSize * Constant.LantaliaLinkControllerBasePosition.Column - result.Width / 2)
            result.Y = Constant.GridSize * (outdoorPosition.Row - 1) + Convert.ToInt32(Constant.GridSize / 2 - result.Height / 2)

            Return result
        End Function

        ''' <summary>
        ''' Looks up the top outdoor's connected setting again and passes it to the base overload.
        ''' </summary>
        Private Overloads Sub DrawLantaliaLinkLine(ByVal topOutdoor As OutdoorDetails, ByVal imageRect As Rectangle)
            Dim setting As ControllerSettingEntity = Settings.CentralControllerSetting.BmsSystemSettings.GetOutdoorConnectedEntity(topOutdoor.No)
            DrawLantaliaLinkLine(topOutdoor, imageRect, setting)
        End Sub

        Protected Overrides Sub DrawNetworkLine(ByVal baseOutdoor As OutdoorDetails, ByVal targetOutdoor As OutdoorDetails, ByVal imageRect As Rectangle)
            Dim basePosition As ImagePositionEntity = OutdoorPositions.GetImagePosition(baseOutdoor.No)
            Dim targetPosition As ImagePositionEntity = OutdoorPositions.GetImagePosition(targetOutdoor.No)

            ' Outdoors whose slots share the base outdoor's top are on the same level and take the
            ' upper route; all others take the lower route.
            If (targetPosition.Top = basePosition.Top) Then
                ' 上のリモコンへの描画処理
                DrawUpperLine(targetPosition, imageRect)

            Else
                ' 下のリモコンへの描画処理
                DrawLowerLine(basePosition, targetPosition, targetOutdoor, imageRect)
            End If
        End Sub

        ''' <summary>
        ''' The first polyline joins the controller to its upstream side. The second one, drawn in
        ''' both cases, runs from the image's right edge at the middle of the row above the outdoor
        ''' to the outdoor's column.
        ''' </summary>
        Private Sub DrawUpperLine(ByVal outdoorPosition As ImagePositionEntity, ByVal imageRect As Rectangle)
            ' 上の線は画像の左寄り半分から精算を伸ばし、ローカルサーバに繋げる
            Dim pts As New PointFCollection

            ' For an outdoor in row 1 the controller is in the top row, so one line runs along y
            ' 72 from the server, across the image, to half a grid left of the outdoor column.
            If (outdoorPosition.Row - 1 = 0) Then
                ' ローカルサーバが存在する場合
                If (LocalServerPosition.Width <> 0) Then
                    ' Starts at the local server's right edge when the server was laid out with a
                    ' width; with a width of 0 it falls back to x 144.
                    pts.Add(LocalServerPosition.X + LocalServerPosition.Width, Constant.GridSize / 2.0F)
                Else
                    ' 画面上で存在しなくてもDB上で存在する場合の座標補正
                    pts.Add(Constant.GridSize * (Constant.ServerBasePosition.Column - 0.5F), Constant.GridSize / 2.0F)
                End If

                pts.Add(imageRect.Left, pts(0).Y)
                pts.Add(imageRect.Right, pts(0).Y)
                pts.Add(Constant.GridSize * (outdoorPosition.Column - 0.5F), pts(0).Y)

                pts.Offset(0, GetPageOffset(outdoorPosition.Page))
                DrawLines(pts, 0.5F, 2)

            Else
                ' Otherwise a vertical bus at x 288 (half a grid left of column 2.5) drops from y
                ' 72 to the middle of the row above the outdoor, then turns right to the image's
                ' left edge.
                pts.Add(Constant.GridSize * Constant.LantaliaLinkControllerBasePosition.Column - Offset, Constant.GridSize / 2.0F)
                With pts
                    .Add(.Item(0).X, Convert.ToSingle(Constant.GridSize * (outdoorPosition.Row - 1) + Constant.GridSize / 2))
                End With
                pts.Add(imageRect.Left, pts(1).Y)

                pts.Offset(0, GetPageOffset(outdoorPosition.Page))
                DrawLines(pts, 0.5F)
            End If

            pts.Clear()
            pts.Add(imageRect.Right, Constant.GridSize * (outdoorPosition.Row - 1) + Offset)
            pts.Add(Constant.GridSize * outdoorPosition.Column, pts(pts.Count - 1).Y)
            pts.Offset(0, GetPageOffset(outdoorPosition.Page))

            DrawLines(pts, 0.5F)
        End Sub

        Private Sub DrawLowerLine(ByVal basePosition As ImagePositionEntity, _
                                  ByVal outdoorPosition As ImagePositionEntity, _
                                  ByVal topOutdoor As OutdoorDetails, _
                                  ByVal imageRect As Rectangle)
            Dim pts As New PointFCollection

            ' The line starts at the image's bottom centre and drops one grid.
            Dim x As Integer = imageRect.X + Convert.ToInt32(imageRect.Width / 2)
            Dim y As Integer = imageRect.Bottom

            pts.Add(x, y)
            With pts
                .Add(.Item(0).X, pts(0).Y + Constant.GridSize)
            End With

            ' On the same page, the line steps half a grid left, drops a further 3 grids less half
            ' the image height, then runs to the outdoor column. For an 80 by 48 image at (320,
            ' 336) this gives (360, 384), (360, 528), (288, 528), (288, 936), (column × 144, 936).
            If (outdoorPosition.Page = basePosition.Page) Then
                ' 室外機が同じページの場合
                With pts
                    .Add(.Item(0).X - Offset, pts(pts.Count - 1).Y)
                End With
                With pts
                    .Add(.Item(.Count - 1).X, pts(pts.Count - 1).Y + Constant.GridSize * (Constant.BetweenLantaliaLink - 1) - Convert.ToInt32(imageRect.Height / 2))
                End With
                pts.Add(outdoorPosition.Column * Constant.GridSize, pts(pts.Count - 1).Y)
                pts.Offset(0, GetPageOffset(basePosition.Page))

                DrawLines(pts, 0.5F)

            Else
                ' 室外機が異なるページの場合
                pts.Offset(0, GetPageOffset(basePosition.Page))
                ' On a different page, only the one-grid stub is drawn on the base page, labelled
                ' 15 below its end with the outdoor's wiring system.
                DrawLines(pts, 0.5F)

                ' 異なるページに食い込み始める点にネットワーク名称を追加する
                DrawText(String.Empty, topOutdoor.WiringSystem, Convert.ToInt32(pts(pts.Count - 1).X), Convert.ToInt32(pts(pts.Count - 1).Y) + 15, 11.0F, False, False, DesignDraw.ObjectHAlignments.Center)
            End If

            ' The continuation is drawn only when the outdoor is on a later page. It starts half a
            ' grid left of the image centre at the top of the row above the outdoor, goes down 72,
            ' then runs to the outdoor column. It is labelled 15 above its start with the
            ' outdoor's connected setting name. An outdoor on an earlier page gets only the stub.
            If (outdoorPosition.Page > basePosition.Page) Then
                pts.Clear()
                pts.Add(x - Offset, Constant.GridSize * (outdoorPosition.Row - 1))
                With pts
                    .Add(.Item(.Count - 1).X, pts(pts.Count - 1).Y + Offset)
                End With
                pts.Add(Constant.GridSize * outdoorPosition.Column, pts(pts.Count - 1).Y)
                pts.Offset(0, GetPageOffset(outdoorPosition.Page))
                DrawLines(pts, 0.5F)

                ' 室外機から出ない点にTCCリンクの文字を追加する
                Dim targetSetting As ControllerSettingEntity = Settings.CentralControllerSetting.BmsSystemSettings.GetOutdoorConnectedEntity(topOutdoor.No)
                DrawText(String.Empty, targetSetting.Name, Convert.ToInt32(pts(0).X), Convert.ToInt32(pts(0).Y - 15), 11.0F, False, False, DesignDraw.ObjectHAlignments.Center)
            End If
        End Sub
    End Class
End Namespace
