' Draws the relay interface of a BMS system beside an outdoor unit. If the target system has no
' relay interface model, it draws only placeholder lines. Draw looks up the unit's grid position
' and centres the scaled image on the interface base column. DrawNetworkLine then routes lines to
' the central server, to the outdoor unit and to a remote controller found some rows below. On row
' 1 of later pages it also draws an RS-485 extension. Rectangles and points stay page-local until
' each helper adds GetPageOffset just before drawing. The outdoor, controller and local server
' positions are fixed at construction and read by every method.
Imports System.Drawing

Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.Entity

Namespace Graphics.Elements.BmsSystem
    Public Class InterfaceElement
        Inherits BmsSystemElement

        Private Const FontSize As Single = 12.0F

        Private _outdoorPositions As ImagePositionCollection
        ''' <summary>
        ''' Searched by column, row and page to find the remote controller drawn below an outdoor
        ''' unit.
        ''' </summary>
        Private _controllerPositions As ImagePositionMultiMap
        ''' <summary>
        ''' May be Nothing or have zero width; IsLocalServerDrawn treats both cases as no server.
        ''' </summary>
        Private _localServerPosition As ImagePositionEntity

        ' オフセット
        ReadOnly Offset As Integer = Convert.ToInt32(GridSize / 2)

        '***********************************************************************************
        '* インターフェース描画
        '***********************************************************************************
        Public Sub New(baseGraphics As IDesignGraphics, outdoorPositions As ImagePositionCollection,
                       controllerPositions As ImagePositionMultiMap, localServerPosition As ImagePositionEntity)
            MyBase.New(baseGraphics)

            _outdoorPositions = outdoorPositions
            _controllerPositions = controllerPositions
            _localServerPosition = localServerPosition
        End Sub

        Public Sub Draw(topOutdoor As OutdoorDetails)
            ' インターフェース図面情報の取得
            Dim bms As BmsType = GetTargetBmsSystem()

            ' 位置情報取得 
            Dim position As ImagePositionEntity = _outdoorPositions.GetImagePosition(topOutdoor.No)
            ' アウトドア設定に基づいたインターフェースを取得
            Dim relayInterface As SystemModel = GetSystemModel(bms, DeviceType.RelayInterface)

            ' With no relay interface model, no image or name is drawn, but the row still gets its
            ' server, outdoor and remote lines through DrawPlaceHolderLine.
            If (relayInterface Is Nothing) Then
                DrawPlaceHolderLine(position)
            Else

                ' インターフェース画像パス取得
                Dim imagePath As String = relayInterface.GetImagePath(ImageDirectory, ImageFormat)

                Using imageReader As New ImageReader(imagePath)
                    Dim bitmap As Image = imageReader.ReadImage()
                    Dim imageRect As New Rectangle

                    ' インターフェース四角座標 フレーム上に描画
                    imageRect.Width = Convert.ToInt32(bitmap.Width * Constant.ImageFactor)
                    imageRect.Height = Convert.ToInt32(bitmap.Height * Constant.ImageFactor)
                    ' Centres the image horizontally on the grid line of the interface base
                    ' column: with GridSize 100, column 3 and width 60, X = 300 - 30 = 270.
                    imageRect.X = Convert.ToInt32(Constant.GridSize * InterfaceBasePosition.Column - imageRect.Width / 2)
                    ' Centres the image vertically inside the outdoor's row, with rows counted
                    ' from 1: GridSize 100, row 3 and height 60 give Y = 200 + 20 = 220.
                    imageRect.Y = Constant.GridSize * (position.Row - 1) + Convert.ToInt32((GridSize - imageRect.Height) / 2)

                    ' The name combines system, device type and outdoor number, so each outdoor's
                    ' interface gets its own object name, shared by the image and its label.
                    Dim drawName As String = String.Format("{0}_{1}_{2}", bms, DeviceType.RelayInterface, topOutdoor.No)

                    ' インターフェース描画
                    Dim tmprect2 As Rectangle = imageRect
                    ' Rectangle is a structure, so only the copy is shifted to its page. imageRect
                    ' must stay page-local because the line helpers add the page offset themselves
                    ' and would otherwise shift twice.
                    tmprect2.Y = tmprect2.Y + GetPageOffset(position.Page)

                    DrawUnitImage(bitmap, drawName, tmprect2)
                    If Not String.IsNullOrEmpty(relayInterface.Name) Then
                        ' The model name is centred 20 units above the image top and is skipped
                        ' when empty.
                        DrawText(drawName, relayInterface.Name, tmprect2.X, tmprect2.Y - 20, FontSize, True, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Center)
                    End If

                    DrawNetworkLine(position, imageRect)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Draws the same routes as the real interface would get, but without the image, so the row
        ''' stays connected in the drawing.
        ''' </summary>
        Private Sub DrawPlaceHolderLine(position As ImagePositionEntity)
            Dim drewLines As New PointFCollection

            '***************************************************************** 
            '  PARAM - 1
            '***************************************************************** 
            If position.Row - 1 = 0 Then
                ' At row 1 the top line starts at the local server's right edge when a server is
                ' drawn on page 0, else one column before the outdoor base column, and ends half a
                ' column before it.
                If (StretchRequired(position)) Then
                    drewLines.Add(_localServerPosition.X + _localServerPosition.Width, Constant.GridSize / 2.0F)
                Else
                    drewLines.Add(Constant.GridSize * (OutdoorBasePosition.Column - 1), Constant.GridSize / 2.0F)
                End If

                ' Ends half a column before the outdoor base column, at the start point's height.
                drewLines.Add(Constant.GridSize * (OutdoorBasePosition.Column - 0.5F), drewLines(0).Y)

                '@@@ ページのオフセットを行う
                drewLines.Offset(0, GetPageOffset(position.Page))

                ' @@@　ライン描画
                DrawLines(drewLines, 0.5F, 2)
            End If

            '***************************************************************** 
            ' PARAM - 2 
            '*****************************************************************  
            drewLines.Clear()

            ' Row-centre line running through the interface's place to x = Column * GridSize; e.g.
            ' GridSize 100, base column 4, unit column 5 and row 2 run from x 250 to 500 at y 150.
            drewLines.Add(Constant.GridSize * (OutdoorBasePosition.Column - 1.5F), Constant.GridSize * (position.Row - 1) + Offset)
            drewLines.Add(position.Column * Constant.GridSize, drewLines(0).Y)

            ' @@@ページのオフセットを行う
            drewLines.Offset(0, GetPageOffset(position.Page))

            '@@@ライン描画
            DrawLines(drewLines, 0.5F, 2)

            '****************************************************************** 
            '  リモコン線 物理的
            '******************************************************************  
            Dim remoconPosition As ImagePositionEntity =
                    _controllerPositions.ToList.GetImagePosition(position.Column, position.Row + Constant.BetweenOutdoorAndRemoconRow, position.Page)

            ' Without a remote controller at that place there is no vertical line; the lines above
            ' are already drawn.
            If (remoconPosition Is Nothing) Then Return

            drewLines.Clear()

            ' Vertical line down the middle of the remote controller's column, starting at the
            ' centre of the outdoor's row.
            drewLines.Add(Constant.GridSize * (remoconPosition.Column - 1) + Offset, Constant.GridSize * position.Row - Offset)
            ' Ends at GridSize * remote row plus half the gap between grid and remote image
            ' height; GridSize 100, remote row 5 and height 40 give 500 + 30 = 530.
            drewLines.Add(drewLines(0).X, Constant.GridSize * remoconPosition.Row + Convert.ToInt32((Constant.GridSize - remoconPosition.Height) / 2))

            ' @@@　ページのオフセットを行う
            drewLines.Offset(0, GetPageOffset(position.Page))

            ' @@@　ライン描画
            DrawLines(drewLines, 0.5F)
        End Sub

        ''' <summary>
        ''' Each helper builds and offsets its own point list, so the order only decides which line
        ''' is drawn over which.
        ''' </summary>
        Private Sub DrawNetworkLine(position As ImagePositionEntity, imageRect As Rectangle)
            DrawToServerLine(position, imageRect)
            DrawToOutdoorLine(position, imageRect)
            DrawToRemoconLine(position, imageRect)
            ' RS-485延長を描画するか調査
            If (NeedExtendRS485(position)) Then
                ' Added only on row 1 of pages other than page 0, as NeedExtendRS485 decides.
                DrawRS485(position)
            End If
        End Sub

        ''' <summary>
        ''' At row 1 the line runs along the centre of the top row straight through the image. On
        ''' lower rows it drops from the top row down beside the interface column and turns right to
        ''' the image.
        ''' </summary>
        Private Sub DrawToServerLine(position As ImagePositionEntity, imageRect As Rectangle)
            Dim drewLines As New PointFCollection

            '中央管理装置へ描画
            Dim drawstyle As Integer = 1

            ' 下側の通信線
            If position.Row - 1 = 0 Then
                ' The row-1 line uses the same style 2 as the outdoor lines; lower rows keep style
                ' 1.
                drawstyle = 2

                If StretchRequired(position) Then
                    drewLines.Add(_localServerPosition.Right, Constant.GridSize / 2.0F)
                Else
                    ' Without a server on page 0 the line starts half a column before the
                    ' interface base column.
                    drewLines.Add(Constant.GridSize * (InterfaceBasePosition.Column - 1.0F) + Offset, GridSize / 2.0F)
                End If


                drewLines.Add(imageRect.Left, GridSize / 2.0F)
                drewLines.Add(imageRect.Right, GridSize / 2.0F)
                ' Runs on past the image to half a column before the outdoor base column, at the
                ' start's height.
                drewLines.Add(GridSize * (OutdoorBasePosition.Column - 0.5F), drewLines(0).Y)

            Else

                drewLines.Add(GridSize * (InterfaceBasePosition.Column - 0.5F), GridSize / 2.0F)
                ' Drops to the centre of this row; for row 3 and GridSize 100 that is y 250.
                drewLines.Add(drewLines(0).X, Convert.ToSingle(GridSize * (position.Row - 1) + GridSize / 2))
                drewLines.Add(imageRect.Left, drewLines(1).Y)

            End If

            ' @@@ページのオフセットを行う
            drewLines.Offset(0, GetPageOffset(position.Page))

            ' @@@ ライン描画      
            DrawLines(drewLines, 0.5F, drawstyle)
        End Sub

        Private Sub DrawToOutdoorLine(position As ImagePositionEntity, imageRect As Rectangle)
            Dim drewLines As New PointFCollection

            ' ****************************************************************** 
            ' MI-CONT Nとのライン描画
            ' ******************************************************************  
            drewLines.Add(imageRect.Right, GridSize * (position.Row - 1) + Offset)
            ' Row-centre line from the image's right edge to x = Column * GridSize, the same end
            ' as the placeholder's row line.
            drewLines.Add(position.Column * GridSize, drewLines(0).Y)

            ' @@@ページのオフセットを行う
            drewLines.Offset(0, GetPageOffset(position.Page))

            ' @@@ ライン描画
            DrawLines(drewLines, 0.5F, 2)
        End Sub

        ''' <summary>
        ''' Uses the same lookup and points as the remote part of DrawPlaceHolderLine; imageRect
        ''' does not affect them.
        ''' </summary>
        Private Sub DrawToRemoconLine(position As ImagePositionEntity, imageRect As Rectangle)
            Dim drewLines As New PointFCollection

            ' ****************************************************************** 
            '  リモコン線 物理的
            ' ******************************************************************  

            Dim remoconPosition As ImagePositionEntity =
                        _controllerPositions.ToList.GetImagePosition(position.Column, position.Row + Constant.BetweenOutdoorAndRemoconRow, position.Page)
            If (remoconPosition Is Nothing) Then Return

            drewLines.Add(GridSize * (remoconPosition.Column - 1) + Offset, GridSize * position.Row - Offset)
            drewLines.Add(drewLines(0).X, GridSize * remoconPosition.Row + Convert.ToInt32((GridSize - remoconPosition.Height) / 2))

            ' ページのオフセットを行う
            drewLines.Offset(0, GetPageOffset(position.Page))

            ' ライン描画
            DrawLines(drewLines, 0.5F)
        End Sub

        Private Function NeedExtendRS485(position As ImagePositionEntity) As Boolean
            ' True only for row 1 on a page other than 0, so page 0 never gets the extension.
            Return position.Page <> 0 AndAlso (position.Row = 1)
        End Function

        Private Sub DrawRS485(position As ImagePositionEntity)
            Dim drewLines As New PointFCollection

            ' Starts at the row centre, half a column before the interface base column, the x of
            ' the server line's vertical run.
            drewLines.Add(GridSize * (InterfaceBasePosition.Column - 1.0F) + Offset, GridSize * position.Row - Offset)
            drewLines.Add(drewLines(drewLines.Count - 1).X, drewLines(drewLines.Count - 1).Y - GridSize) ' 中央管理
            drewLines.Add(drewLines(0).X, drewLines(0).Y - GetPageSize.Height) ' 上のページの点
            ' The last point lies five grids below the third; e.g. GridSize 100, row 1 and page
            ' height 1000 give Y values 50, -50, -950 and -450 before the page offset.
            drewLines.Add(drewLines(0).X, drewLines(drewLines.Count - 1).Y + GridSize * 5) ' 下のページの点

            drewLines.Offset(0, GetPageOffset(position.Page))

            DrawLines(drewLines, 0.5F, 2)

            ' The page number is written 15 units right of the line, below the second point and
            ' again beside the last point.
            DrawText(position.Page.ToString(), Convert.ToInt32(drewLines(0).X) + 15, Convert.ToInt32(drewLines(1).Y) + 15, FontSize)
            DrawText(position.Page.ToString(), Convert.ToInt32(drewLines(drewLines.Count - 1).X) + 15, Convert.ToInt32(drewLines(drewLines.Count - 1).Y), FontSize)
        End Sub

        Private Function StretchRequired(position As ImagePositionEntity) As Boolean
            ' True only when a local server is drawn and the unit is on page 0; row-1 lines then
            ' start at the server's right edge.
            Return IsLocalServerDrawn() AndAlso position.Page = 0
        End Function

        Private Function IsLocalServerDrawn() As Boolean
            Return _localServerPosition IsNot Nothing AndAlso _localServerPosition.Width <> 0
        End Function
    End Class
End Namespace
