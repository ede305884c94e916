' Draws the relay interface for a line of outdoor units, placed relative to the top outdoor's
' slot, together with its name and network wiring. Draw returns without drawing when there is no
' target BMS entity or no matching relay-interface system model. Otherwise it reads and scales the
' image, draws it shifted by the page offset, then draws the wiring. DrawNetworkLine traces one
' polyline from the interface to the local server row and to the outdoor column. On a page after
' the first, with the outdoor in row 1, it also adds an RS485 riser labelled with page numbers.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.BmsSystem

    Public Class CmInterfaceElement
        Inherits CombinedInterfaceElement

        Private Const FontSize As Single = 12.0F
        ''' <summary>
        ''' Slot positions of outdoors, keyed by outdoor number; Draw uses the top outdoor's entry
        ''' for its row and page.
        ''' </summary>
        Private _outdoorPositions As ImagePositionCollection
        Private _remoconPositionManager As RemoteControllerPositionManager
        ''' <summary>
        ''' Half a grid cell, which is 72.
        ''' </summary>
        Private ReadOnly Offset As Integer = Convert.ToInt32(Constant.GridSize / 2)


        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal outdoorPositions As ImagePositionCollection, _
                       ByVal controllerPositions As ImagePositionMultiMap)
            MyBase.New(baseGraphics)
            _outdoorPositions = outdoorPositions
            _remoconPositionManager = New RemoteControllerPositionManager(controllerPositions)
        End Sub


        Public Sub Draw(ByVal topOutdoor As OutdoorDetails)
            Dim bmsEntity As BmsEntity = GetTargetBmsEntity()
            If (bmsEntity Is Nothing) Then
                Return
            End If

            Dim model As SystemModel = GetSystemModel(GetTargetBmsSystem(), DeviceType.RelayInterface)
            If (model Is Nothing) Then
                Return
            End If

            Dim imagePath As String = model.GetImagePath(ImageDirectory, ImageFormat)
            Dim position As ImagePositionEntity = _outdoorPositions.GetImagePosition(topOutdoor.No)
            Using reader As New ImageReader(imagePath)
                Dim unitImage As Image = reader.ReadImage()

                Dim imageRect As New Rectangle
                ' Scales by ImageFactor (0.8) and centres the image on column 1.5, at x 216. A
                ' 100-wide image is drawn 80 wide and starts at x 176.
                imageRect.Width = Convert.ToInt32(unitImage.Width * Constant.ImageFactor)
                imageRect.Height = Convert.ToInt32(unitImage.Height * Constant.ImageFactor)
                imageRect.X = Convert.ToInt32(Constant.GridSize * Constant.CmInterfaceBasePosition.Column - imageRect.Width / 2)
                ' Centres the image one and a half rows below the outdoor row, then adds
                ' BetweenLantaliaLink units for each LANTALIA link after the first. For example, row 1,
                ' height 60, LantaliaLinkNo 2 gives 360 + 42 + 4 = 406.
                imageRect.Y = Convert.ToInt32(Constant.GridSize * (position.Row + 1.5)) + Convert.ToInt32(Constant.GridSize / 2 - imageRect.Height / 2) + (topOutdoor.LantaliaLinkNo - 1) * Constant.BetweenLantaliaLink
                ' The name combines the system type, the device type and the top outdoor's number,
                ' so each line's interface gets its own object name.
                Dim objectName As String = String.Format("{0}_{1}_BMS_{2}", bmsEntity.SystemType, DeviceType.RelayInterface, topOutdoor.No)

                ' 室外機から描画するユニット画像には、ページ番号に応じたオフセット値を加算する
                Dim unitImageRect As Rectangle = imageRect
                unitImageRect.Y += GetPageOffset(position.Page)

                ' 画像の描画処理
                DrawUnitImage(unitImage, objectName, unitImageRect)

                ' 名称の文字描画処理
                If String.IsNullOrEmpty(model.Name) = False Then
                    ' The name is written 20 above the shifted image's top-left corner, and only
                    ' when the model has a name.
                    DrawText(objectName, model.Name, unitImageRect.X, unitImageRect.Y - 20, FontSize, True, False, DesignDraw.ObjectHAlignments.Left)
                End If

                ' リレーインタフェースから出る線の描画
                DrawNetworkLine(topOutdoor, position, imageRect)
            End Using
        End Sub

        ''' <summary>
        ''' Receives the unshifted rectangle and applies the page offset to all points together at
        ''' the end.
        ''' </summary>
        Private Sub DrawNetworkLine(ByVal topOutdoor As OutdoorDetails, ByVal position As ImagePositionEntity, ByVal imageRect As Rectangle)
            Dim pts As New PointFCollection

            ' Before the page offset, the path goes from the image's left middle to the bus at x
            ' 144 (column 1.5 less one, plus 72). It then runs to the local server row at y 360
            ' and back to the image's level. Next it crosses the image to half a grid left of the
            ' outdoor column, then goes vertically to the middle of the row above the outdoor.
            ' Points repeated at the turns make the path retrace itself along the bus.
            pts.Add(imageRect.Left, imageRect.Top + Convert.ToInt32(imageRect.Height / 2))
            pts.Add(Constant.GridSize * (Constant.CmInterfaceBasePosition.Column - 1) + Offset, pts(0).Y)
            With pts
                .Add(.Item(1).X, pts(0).Y)
            End With
            With pts
                .Add(.Item(1).X, Constant.GridSize * Constant.LocalServerBasePosition.Row)
            End With

            pts.Add(Constant.GridSize * (Constant.CmInterfaceBasePosition.Column - 1) + Offset, pts(0).Y)
            pts.Add(imageRect.Left, pts(0).Y)
            pts.Add(imageRect.Right, pts(0).Y)
            pts.Add(Constant.GridSize * position.Column - Offset, pts(0).Y)
            pts.Add(pts(pts.Count - 1))
            With pts
                .Add(.Item(.Count - 1).X, Constant.GridSize * (position.Row - 1) + Offset)
            End With

            pts.Offset(0, GetPageOffset(position.Page))
            DrawLines(pts, 0.5F, 2)

            If (NeedExtendRS485(position) = True) Then
                ' RS485命名のための延長が必要な場合
                DrawRS485(position)
            End If
        End Sub

        ''' <summary>
        ''' True only for pages after the first when the outdoor is in row 1.
        ''' </summary>
        Private Function NeedExtendRS485(ByVal position As ImagePositionEntity) As Boolean
            Return (position.Page <> 0) AndAlso (position.Row = 1)
        End Function

        ''' <summary>
        ''' Draws a riser on the bus at x 144, starting from the local server row. It goes up 72,
        ''' then to one page height above the start, then back down five grids, all shifted by the
        ''' page's offset. The page number is written 10 above the second point and 15 below the
        ''' last.
        ''' </summary>
        Private Sub DrawRS485(ByVal position As ImagePositionEntity)
            Dim pts As New PointFCollection

            ' 下から上に引く線の描画処理
            pts.Add(Constant.GridSize * (Constant.CmInterfaceBasePosition.Column - 1) + Offset, Constant.GridSize * Constant.LocalServerBasePosition.Row)
            With pts
                .Add(.Item(.Count - 1).X, pts(pts.Count - 1).Y - Offset)
            End With
            With pts
                .Add(.Item(0).X, pts(0).Y - GetPageSize.Height)
            End With
            With pts
                .Add(.Item(0).X, pts(pts.Count - 1).Y + Constant.GridSize * 5)
            End With

            pts.Offset(0, GetPageOffset(position.Page))
            DrawLines(pts, 0.5F, 2)

            ' ページ番号の描画処理
            DrawText(position.Page.ToString, Convert.ToInt32(pts(0).X), Convert.ToInt32(pts(1).Y) - 10, FontSize)
            DrawText(position.Page.ToString, Convert.ToInt32(pts(pts.Count - 1).X), Convert.ToInt32(pts(pts.Count - 1).Y) + 15, FontSize)
        End Sub
    End Class
End Namespace
