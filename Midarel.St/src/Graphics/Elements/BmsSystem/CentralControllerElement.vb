' Draws central controllers at the slots in Positions, along with their names, optional schedule
' timers and connection lines. Draw walks every controller type key and loads that type's image
' once. For each slot it draws the image, then the timer if the setting has one, then the text,
' then the line. Every Y is shifted by GetPageOffset for the slot's page.
Option Strict On

Imports Midarel.St.Entity
Imports Midarel.Entity
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.BmsSystem

    Public Class CentralControllerElement
        Inherits AbstractControllerElement

        Private Const FontSize As Single = 12.0F
        Private Const ScheduleTimerFontSize As Single = 11.0F
        ''' <summary>
        ''' Controller and timer images are drawn at 70 percent of their file size, so a 100 by 60
        ''' image is drawn at 70 by 42.
        ''' </summary>
        Private Const RemoteControllerImageFactor As Double = 0.7


        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal outdoorPositions As ImagePositionCollection, _
                       ByVal localServerPosition As ImagePositionEntity)
            MyBase.New(baseGraphics, outdoorPositions, localServerPosition)
        End Sub


        Public Sub Draw()
            For Each remoconNo As ControllerType In Positions.Keys
                Threading.Thread.Sleep(1)
                Draw(remoconNo)
            Next
        End Sub

        ''' <summary>
        ''' Expects a controller model for every type key in Positions.
        ''' </summary>
        Private Sub Draw(ByVal controllerNo As ControllerType)
            Dim model As ControllerModel = Equipment.GetControllerModel(CInt(controllerNo))
            Dim imagePath As String = IO.Path.Combine(ImageDirectory, If(Me.ImageFormat = ImageFormats.Raster, model.Image, model.Metafile))
            Using reader As New ImageReader(imagePath)
                Dim unitImage As Image = reader.ReadImage()
                ' A per-type counter starting at 1 that keeps object names such as model number
                ' _1, model number _2 distinct within the type.
                Dim no As Integer = 1

                For Each position As ImagePositionEntity In Positions(CInt(controllerNo))
                    Dim imageRectangle As Rectangle = CalculateImageRectangle(unitImage, position)
                    Dim objectName As String = String.Format("{0}_{1}", model.No, no)

                    ' 室外機から描画するリモコン画像には、ページ番号に応じたオフセット値を加算する
                    Dim controllerImageRect As Rectangle = imageRectangle
                    controllerImageRect.Y += GetPageOffset(position.Page)

                    ' リモコン画像の描画処理
                    DrawUnitImage(unitImage, objectName, controllerImageRect)

                    ' DrawControllerText looks the setting up again. Slots made by CreatePosition
                    ' always come from an existing setting.
                    Dim setting As ControllerSettingEntity = GetControllerSetting(controllerNo, position.No)

                    ' スケジュールタイマの描画処理
                    If (setting.ConnectedScheduleTimer = True) Then
                        DrawScheduleTimer(setting, objectName, controllerImageRect)
                    End If

                    ' リモコン名称の文字描画処理
                    DrawControllerText(objectName, controllerImageRect, model, controllerNo, position)

                    ' リモコンの接続線の描画処理
                    DrawControllerLine(position)

                    no += 1
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Keeps the slot's top-left corner but uses the 0.7-scaled size, while the slot itself was
        ''' sized from the unscaled image.
        ''' </summary>
        Private Function CalculateImageRectangle(ByVal bitmap As Image, ByVal position As ImagePositionEntity) As Rectangle
            Dim result As New Rectangle
            result.X = position.X
            result.Y = position.Y
            result.Width = Convert.ToInt32(bitmap.Width * RemoteControllerImageFactor)
            result.Height = Convert.ToInt32(bitmap.Height * RemoteControllerImageFactor)

            Return result
        End Function

        Private Sub DrawControllerText(ByVal objectName As String, ByVal drawRect As Rectangle, ByVal model As ControllerModel, ByVal controllerNo As ControllerType, ByVal position As ImagePositionEntity)
            Dim setting As ControllerSettingEntity = GetControllerSetting(controllerNo, position.No)

            Dim text As String = model.Name & vbNewLine & _
                                 If(setting Is Nothing, String.Empty, setting.Name)
            ' Writes a two-line label, the model name over the setting name, left-aligned at the
            ' image's left edge and 40 below its bottom. The second line is empty when no setting
            ' is found.
            DrawText(objectName, text, drawRect.X, drawRect.Bottom + 40, FontSize, False, False, DesignDraw.ObjectHAlignments.Left)
        End Sub

        ''' <summary>
        ''' For the first slot of a line (column 4), the line starts half a grid right of the
        ''' previous column: column 4, row 3 gives the points (504, 72), (504, 468), (576, 468),
        ''' (576, pos.Y) before the page offset. Later slots start at the previous column's x. For
        ''' example, column 5 runs (576, 468), (720, 468), (720, pos.Y), chaining each controller to
        ''' its left neighbour.
        ''' </summary>
        Private Sub DrawControllerLine(ByVal position As ImagePositionEntity)
            Dim pts As New PointFCollection

            Dim lower As Boolean = (position.Column = Convert.ToInt32(Constant.RemoteControllerBasePosition.Column))
            Dim lineOffset As Integer = If(lower, Me.Offset, 0)
            Dim left As Integer = Constant.GridSize * (position.Column - 1) + lineOffset

            If (lower = True) Then
                pts.Add(left, (position.Row - Constant.BetweenOutdoorAndRemoconRow) * Constant.GridSize - Me.Offset)
            End If

            ' The horizontal run lies a quarter grid below the top of the slot's row.
            pts.Add(left, position.Row * Constant.GridSize + Constant.QuarterGrid)
            pts.Add(Constant.GridSize * position.Column, pts(pts.Count - 1).Y)
            With pts
                .Add(.Item(.Count - 1).X, position.Y)
            End With

            pts.Offset(0, GetPageOffset(position.Page))
            DrawLines(pts, 0.5F)
        End Sub

        Private Sub DrawScheduleTimer(ByVal target As ControllerSettingEntity, ByVal parentObjectName As String, ByVal parentDrawRect As Rectangle)
            ' The schedule timer image comes from controller model number 4.
            Dim model As ControllerModel = Equipment.GetControllerModel(4)
            Dim imagePath As String = IO.Path.Combine(ImageDirectory, If(Me.ImageFormat = ImageFormats.Raster, model.Image, model.Metafile))
            Using reader As New ImageReader(imagePath)
                Dim timerImage As Image = reader.ReadImage
                Dim drawRect As New Rectangle

                ' Places the timer 15 to the right of the controller with the same top and joins
                ' the two with a horizontal line a quarter of the controller's width below its
                ' top. The timer's name is right-aligned to the timer's right edge, 20 below the
                ' controller's bottom.
                drawRect.X = parentDrawRect.Right + 15
                drawRect.Y = parentDrawRect.Top
                drawRect.Width = Convert.ToInt32(timerImage.Width * RemoteControllerImageFactor)
                drawRect.Height = Convert.ToInt32(timerImage.Height * RemoteControllerImageFactor)

                Dim objectName As String = String.Format("{0}_{1}", parentObjectName, model.No)

                ' リモコン画像の描画処理
                DrawUnitImage(timerImage, objectName, drawRect)

                Dim y As Integer = Convert.ToInt32(parentDrawRect.Width / 4)
                DrawLine(parentDrawRect.Right, parentDrawRect.Top + y, drawRect.Left, parentDrawRect.Top + y)

                ' スケジュールタイマ名称の描画処理
                DrawText(objectName, model.Name, drawRect.Right, parentDrawRect.Bottom + 20, ScheduleTimerFontSize, False, False, DesignDraw.ObjectHAlignments.Right)
            End Using
        End Sub
    End Class
End Namespace
