' Lays out and draws the controller part of a system tree: a relay interface image with its
' network wiring for each outdoor unit, and a row of remote controller images, each joined to its
' grid column. CreatePosition must run first for each line, because it fills the shared position
' map. DrawRemotoController walks that map, and Draw uses it to find a remote controller two rows
' below an outdoor unit. Image sizes come from each model's image file, raster or metafile
' depending on the image format. Every drawn Y coordinate gets the page offset of its position's
' page added last.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports VALRIVIA.Framework.Collections
Imports LantaliaEntity = Midarel.Entity
Imports Midarel.St.Graphics.Elements.Piping
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.BmsSystem
    ''' <summary>
    '''   系統ツリーのリモコン配置情報を扱うクラスです。
    ''' </summary>
    Public Class ControllerElement
        Inherits ST.Graphics.Elements.AbstractElement

        ''' <summary>リモコンの製品名フォントのサイズです。</summary>
        Private Const FontSize As Single = 12
        ''' <summary>外部操作信号I/Fユニットとリモコンの画像の大きさ比率です。</summary>
        Private Const RemoteControllerImageFactor As Double = 0.7

        ''' <summary>
        ''' Outdoor unit positions, looked up by unit number in Draw; the collection created here is
        ''' replaced by the one passed to the constructor.
        ''' </summary>
        Private _outdoorPositions As New Graphics.ImagePositionCollection
        ''' <summary>
        ''' Remote controller positions grouped by controller type, filled only by CreatePosition
        ''' and read by both drawing paths.
        ''' </summary>
        Private _positions As New Graphics.ImagePositionMultiMap
        ''' <summary>
        ''' Where the local server image sits; a zero width makes the first-row network line start
        ''' from the server base column instead of the server's right edge.
        ''' </summary>
        Private _localServerPosition As Graphics.ImagePositionEntity
        ''' <summary>
        ''' Half the grid size, set once in the constructor; used to center lines and labels
        ''' vertically within a grid row.
        ''' </summary>
        Private ReadOnly Offset As Integer

        ''' <summary>
        ''' リモコンの配置情報を取得します。
        ''' リモコンの種類順に登録されています。
        ''' </summary>
        Public ReadOnly Property Positions() As Graphics.ImagePositionMultiMap
            Get
                Return _positions
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As ST.Graphics.IDesignGraphics, ByVal outdoorPositions As Graphics.ImagePositionCollection, ByVal localServerPosition As Graphics.ImagePositionEntity)
            MyBase.New(baseGraphics)
            Offset = CInt(ST.Graphics.Elements.Piping.Constant.GridSize / 2)
            _outdoorPositions = outdoorPositions
            _localServerPosition = localServerPosition
        End Sub

        ''' <summary>
        ''' 外部操作信号I/Fユニットと集中コントローラを描画します。
        ''' </summary>
        Public Sub Draw(ByVal topOutdoor As ST.Entity.OutdoorDetails, ByVal otherLineExists As Boolean)
            ' Nothing is drawn, not even the link label, when there is no target BMS entity or no
            ' system model for it.
            Dim bms As LantaliaEntity.BmsEntity = GetTargetBmsEntity()
            If bms Is Nothing Then Return
            Dim controller As LantaliaEntity.SystemModel = Equipment.GetSystemModel(GetTargetBmsSystem(), 3)
            If controller Is Nothing Then Return
            ' The relay image is placed in the row of the given top outdoor unit, so every later
            ' coordinate in this method derives from this entry.
            Dim outdoorPosition As Graphics.ImagePositionEntity = _outdoorPositions.GetImagePosition(topOutdoor.No)

            ' The LANTALIA-LINK label is drawn only when a link number is set; zero means no link.
            If topOutdoor.LantaliaLinkNo <> 0 Then DrawLantaliaLinkText(topOutdoor, outdoorPosition)

            ' Raster output reads the model's Image file and any other format reads its Metafile,
            ' both from the image directory.
            Dim controllerFile As String = IO.Path.Combine(ImageDirectory, If(ImageFormat = ST.ImageFormat.Raster, controller.Image, controller.Metafile))
            Using namedBitmap As New ImageReader(controllerFile)
                Dim bitmap As Image = namedBitmap.ReadImage()
                Dim drawRect As Rectangle = CalculateImageRectangle(bitmap, outdoorPosition)
                ' When several lines exist, only the line with link number 1 draws the relay
                ' image; the others only draw their wiring, which still uses the same rectangle so
                ' it meets the shared image.
                If (topOutdoor.LantaliaLinkNo = 1 OrElse Not otherLineExists) Then
                    DrawControllerImage(bitmap, topOutdoor, outdoorPosition, drawRect, bms, controller)
                End If

                DrawNetworkLine(topOutdoor, otherLineExists, outdoorPosition, drawRect)
            End Using
        End Sub

        ''' <summary>
        ''' Scales the bitmap by the piping image factor, centers it horizontally on the central
        ''' controller base column and vertically in the outdoor unit's row, taking Row as
        ''' one-based. The page offset is not added here; each caller adds it to its own copy.
        ''' Example: if the grid size were 100, the base column 5 and the scaled image 60 by 40 in
        ''' row 2, the rectangle would start at X 470 and Y 130.
        ''' </summary>
        Private Function CalculateImageRectangle(ByVal bitmap As Image, ByVal outdoorPosition As Graphics.ImagePositionEntity) As Rectangle
            Dim drawRect As New Rectangle
            drawRect.Width = CInt((bitmap.Width * ST.Graphics.Elements.Piping.Constant.ImageFactor))
            drawRect.Height = CInt((bitmap.Height * ST.Graphics.Elements.Piping.Constant.ImageFactor))

            drawRect.X = CInt(ST.Graphics.Elements.Piping.Constant.GridSize * ST.Graphics.Elements.Piping.Constant.CentralControllerBasePosition.Column - drawRect.Width / 2)
            drawRect.Y = ST.Graphics.Elements.Piping.Constant.GridSize * (outdoorPosition.Row - 1) + CInt(ST.Graphics.Elements.Piping.Constant.GridSize / 2 - drawRect.Height / 2)

            Return drawRect
        End Function

        Private Sub DrawLantaliaLinkText(ByVal topOutdoor As ST.Entity.OutdoorDetails, ByVal outdoorPosition As Graphics.ImagePositionEntity)
            Dim label As String = String.Format("LANTALIA-LINK {0}", topOutdoor.LantaliaLinkNo)
            Dim point As New Point
            point.X = outdoorPosition.X
            ' The label sits above the outdoor unit's top edge by half a grid plus 40, shifted
            ' onto the outdoor unit's page.
            point.Y = outdoorPosition.Y - Offset - 40 + GetPageOffset(outdoorPosition.Page)
            DrawText(topOutdoor.DrawKey, label, point.X, point.Y, 14, True, False, DesignDraw.ObjectHAlignments.Left)
        End Sub

        Private Sub DrawControllerImage(ByVal bitmap As Image, ByVal topOutdoor As ST.Entity.OutdoorDetails, ByVal outdoorPosition As Graphics.ImagePositionEntity, ByVal imageRect As Rectangle, ByVal bms As LantaliaEntity.BmsEntity, ByVal controller As LantaliaEntity.SystemModel)
            Dim drawBitmap As Rectangle
            ' The object name joins the system type with the relay interface device type, so the
            ' image and its caption share one name.
            Dim objectName As String = String.Format("{0}_{1}", bms.SystemType, DeviceType.RelayInterface)
            drawBitmap = imageRect
            ' Only this copy gets the page offset; the rectangle passed in is a separate value
            ' that DrawNetworkLine uses unshifted.
            drawBitmap.Y = drawBitmap.Y + GetPageOffset(outdoorPosition.Page)
            DrawUnitImage(bitmap, objectName, drawBitmap)
            If Not String.IsNullOrEmpty(controller.Name) Then
                Dim setting As LantaliaEntity.ControllerSettingEntity = Settings.CentralControllerSetting.BmsSystemSettings.GetOutdoorConnectedEntity(topOutdoor.No)
                Dim txt As String = controller.Name
                ' The second caption line is the name of the controller setting connected to this
                ' outdoor unit, left blank when none is, and the caption is placed 40 above the
                ' image.
                txt &= vbCrLf & If(setting IsNot Nothing, setting.Name, String.Empty)
                DrawText(objectName, txt, drawBitmap.X, drawBitmap.Y - 40, 14, False, False, DesignDraw.ObjectHAlignments.Left)
            End If
        End Sub

        ''' <summary>
        ''' Draws the wiring around the relay image in up to three polylines: the feed into the
        ''' image, the run from the image to the outdoor unit, and a vertical drop to a remote
        ''' controller two rows below. Points are built unshifted and moved onto the page with
        ''' Offset just before each DrawLines, so the collection is cleared before reuse.
        ''' </summary>
        Private Sub DrawNetworkLine(ByVal topOutdoor As ST.Entity.OutdoorDetails, ByVal otherLineExists As Boolean, ByVal outdoorPosition As Graphics.ImagePositionEntity, ByVal imageRect As Rectangle)
            Dim remoteControllerPositions As Graphics.ImagePositionCollection = _positions.ToList
            Dim points As New PointFCollection

            If (topOutdoor.LantaliaLinkNo = 1 OrElse Not otherLineExists) Then
                ' An outdoor unit in the first row shares the server's row, so the feed is a
                ' straight horizontal line at half a grid height; lower rows get an elbow coming
                ' down from the first row instead.
                If outdoorPosition.Row - 1 = 0 Then
                    ' A server with a non-zero width feeds from its right edge; otherwise the
                    ' start is half a grid left of the server base column.
                    If _localServerPosition.Width <> 0 Then
                        points.Add(_localServerPosition.X + _localServerPosition.Width, ST.Graphics.Elements.Piping.Constant.GridSize / 2)
                    Else
                        points.Add(ST.Graphics.Elements.Piping.Constant.GridSize * (ST.Graphics.Elements.Piping.Constant.ServerBasePosition.Column - 0.5F), ST.Graphics.Elements.Piping.Constant.GridSize / 2)
                    End If
                    ' These points reuse the first point's Y, so the line passes on both sides of
                    ' the image and ends at the center of the outdoor unit's column.
                    points.Add(imageRect.Left, points(0).Y)

                    points.Add(imageRect.Right, points(0).Y)
                    points.Add(ST.Graphics.Elements.Piping.Constant.GridSize * (outdoorPosition.Column - 0.5F), points(0).Y)
                    points.Offset(0, GetPageOffset(outdoorPosition.Page))
                    DrawLines(points, 0.5, 2)
                Else
                    ' The elbow runs from three quarters of a grid left of the central controller
                    ' column in the first row, straight down to the center of the outdoor unit's
                    ' row, then right to the image's left edge.
                    points.Add(ST.Graphics.Elements.Piping.Constant.GridSize * (ST.Graphics.Elements.Piping.Constant.CentralControllerBasePosition.Column - 0.75F), ST.Graphics.Elements.Piping.Constant.GridSize / 2)
                    points.Add(points(0).X, ST.Graphics.Elements.Piping.Constant.GridSize * (outdoorPosition.Row - 1) + ST.Graphics.Elements.Piping.Constant.GridSize / 2)
                    points.Add(imageRect.Left, points(1).Y)
                    points.Offset(0, GetPageOffset(outdoorPosition.Page))
                    DrawLines(points, 0.5)
                End If

                points.Clear()
                ' After the feed, the run toward the outdoor unit starts at the image's right
                ' edge, at the center of the outdoor unit's row.
                points.Add(imageRect.Right, Constant.GridSize * (outdoorPosition.Row - 1) + Offset)
            Else
                ' Lines that do not draw the image start two columns left of the outdoor unit and
                ' four rows higher, lowered by half the image height, and drop straight down to
                ' the outdoor unit's row.
                points.Add(Constant.GridSize * (outdoorPosition.Column - 2) + Offset, Constant.GridSize * (outdoorPosition.Row - 5) + Offset + imageRect.Height / 2)
                points.Add(points(0).X, Constant.GridSize * (outdoorPosition.Row - 1) + Offset)
            End If
            ' Both cases end with a horizontal segment at the last point's Y, reaching the outdoor
            ' unit's column times the grid size.
            points.Add(outdoorPosition.Column * Constant.GridSize, points(points.Count - 1).Y)
            points.Offset(0, GetPageOffset(outdoorPosition.Page))
            DrawLines(points, 0.5)

            ' Looks for a remote controller in the same column, two rows below and on the same
            ' page; this finds nothing unless CreatePosition has run.
            Dim position As Graphics.ImagePositionEntity = remoteControllerPositions.GetImagePosition(outdoorPosition.Column, outdoorPosition.Row + 2, outdoorPosition.Page)
            If position IsNot Nothing Then
                points.Clear()
                ' The drop starts at the relay image's vertical center and ends at the Y where
                ' DrawRemotoControllerLine draws its horizontal segment, so the two lines meet.
                points.Add(Constant.GridSize * (position.Column - 1), imageRect.Bottom - CInt(imageRect.Height / 2))
                points.Add(points(0).X, Constant.GridSize * position.Row + CInt((Constant.GridSize - position.Height) / 2))
                points.Offset(0, GetPageOffset(position.Page))
                DrawLines(points, 0.5)
            End If
        End Sub

        ''' <summary>
        ''' リモコンを描画します。
        ''' </summary>
        Public Sub DrawRemotoController()
            ' Keys come from the position map, so only controller types that CreatePosition placed
            ' are drawn, and each type reads its image once for all its positions.
            For Each controllerNo As ControllerType In _positions.Keys()
                ' Pauses the thread for about a millisecond before each controller type.
                Threading.Thread.Sleep(1)

                DrawRemoteController(controllerNo)
            Next
        End Sub

        Private Sub DrawRemoteController(ByVal controllerNo As ControllerType)
            Dim model As LantaliaEntity.ControllerModel = Equipment.GetControllerModel(controllerNo)
            Dim imageFile As String = IO.Path.Combine(ImageDirectory, If(ImageFormat = ST.ImageFormat.Raster, model.Image, model.Metafile))
            Using namedBitmap As New ImageReader(imageFile)
                Dim bitmap As Image = namedBitmap.ReadImage
                ' A one-based counter per controller type, used in the object name so each copy of
                ' the same model gets a distinct name: the model number followed by 1, 2 and so
                ' on.
                Dim i As Integer = 1
                For Each outdoorPosition As Graphics.ImagePositionEntity In _positions(controllerNo)
                    Dim drawRect As Rectangle = CalculateRemoteControllerRectangle(bitmap, outdoorPosition)

                    Dim objectName As String = String.Format("{0}_{1}", model.No, i)
                    Dim drawBitmap As Rectangle = drawRect
                    ' The page offset goes only into the drawn rectangle; the stored position
                    ' keeps page-relative coordinates.
                    drawBitmap.Y = drawBitmap.Y + GetPageOffset(outdoorPosition.Page)
                    DrawUnitImage(bitmap, objectName, drawBitmap)

                    Dim setting As LantaliaEntity.ControllerSettingEntity = GetControllerSetting(controllerNo, outdoorPosition.No)
                    ' A schedule timer image is added beside the remote controller when its
                    ' setting says one is connected.
                    If setting.ConnectedScheduleTimer Then DrawScheduleTimer(setting, objectName, drawBitmap)
                    DrawRemoteControllerText(objectName, drawBitmap, model, controllerNo, outdoorPosition)

                    DrawRemotoControllerLine(outdoorPosition)
                    i += 1
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Starts at the top-left stored by CreatePosition, with the bitmap scaled by the 0.7
        ''' remote controller factor; the caller adds the page offset.
        ''' </summary>
        Private Function CalculateRemoteControllerRectangle(ByVal bitmap As Image, ByVal position As Graphics.ImagePositionEntity) As Rectangle
            Dim drawRect As New Rectangle
            With drawRect
                .X = position.X
                .Y = position.Y
                .Width = CInt((bitmap.Width * RemoteControllerImageFactor))
                .Height = CInt((bitmap.Height * RemoteControllerImageFactor))
            End With
            Return drawRect
        End Function

        Private Sub DrawRemoteControllerText(ByVal objectName As String, ByVal drawRect As Rectangle, ByVal model As LantaliaEntity.ControllerModel, ByVal controllerNo As ControllerType, ByVal position As Graphics.ImagePositionEntity)
            Dim setting As LantaliaEntity.ControllerSettingEntity = GetControllerSetting(controllerNo, position.No)
            Dim label As String = model.Name & vbCrLf & If(setting Is Nothing, String.Empty, setting.Name)
            ' The caption is the model name over the setting name, left aligned 40 below the
            ' image.
            DrawText(objectName, label, drawRect.X, drawRect.Bottom + 40, FontSize, False, False, DesignDraw.ObjectHAlignments.Left)
        End Sub

        ''' <summary>
        ''' Draws an elbow for one remote controller: a horizontal line across the cell left of its
        ''' column, then a vertical stub to the image's stored top. If the grid size were 100, a
        ''' 60-high image in row 3 gives the line at 320 and the stub ends at 340.
        ''' </summary>
        Private Sub DrawRemotoControllerLine(ByVal position As Graphics.ImagePositionEntity)
            Dim points As New PointFCollection
            points.Add(Constant.GridSize * (position.Column - 1), position.Row * Constant.GridSize + CInt((Constant.GridSize - position.Height) / 2))
            points.Add(position.Column * Constant.GridSize, points(points.Count - 1).Y)
            points.Add(points(points.Count - 1).X, position.Y)
            points.Offset(0, GetPageOffset(position.Page))
            DrawLines(points, 0.5)
        End Sub

        Private Sub DrawScheduleTimer(ByVal target As LantaliaEntity.ControllerSettingEntity, ByVal parentObjectName As String, ByVal parentDrawRect As Rectangle)
            ' The timer image comes from controller model number 4, read under the same raster or
            ' metafile rule as the remote controllers.
            Dim model As LantaliaEntity.ControllerModel = Equipment.GetControllerModel(4)
            Dim imageFile As String = IO.Path.Combine(ImageDirectory, If(ImageFormat = ST.ImageFormat.Raster, model.Image, model.Metafile))
            Using namedBitmap As New ImageReader(imageFile)
                Dim bitmap As Image = namedBitmap.ReadImage
                Dim drawRect As New Rectangle
                ' The timer sits 15 units right of the remote controller, aligned to its top and
                ' scaled by the same 0.7 factor.
                drawRect.X = parentDrawRect.Right + 15
                drawRect.Y = parentDrawRect.Top
                drawRect.Width = CInt((bitmap.Width * RemoteControllerImageFactor))
                drawRect.Height = CInt((bitmap.Height * RemoteControllerImageFactor))

                Dim objectName As String = String.Format("{0}_{1}", parentObjectName, model.No)
                DrawUnitImage(bitmap, objectName, drawRect)

                ' The connector sits a quarter of the parent's width below the parent's top, so it
                ' moves with the parent image size.
                Dim ofs As Integer = CInt(parentDrawRect.Width / 4)
                DrawLine(parentDrawRect.Right, parentDrawRect.Top + ofs, drawRect.Left, parentDrawRect.Top + ofs)

                ' The timer name is right aligned to the timer's right edge, 20 below the parent
                ' image, closer than the parent caption at 40.
                DrawText(objectName, model.Name, drawRect.Right, parentDrawRect.Bottom + 20, FontSize, False, False, DesignDraw.ObjectHAlignments.Right)
            End Using
        End Sub

        ''' <summary>
        ''' リモコンの配置情報を作成します。
        ''' </summary>
        Public Sub CreatePosition(ByVal lineNo As Integer, ByVal outdoors As ST.Entity.OutdoorDetails())
            ' Sizes are the full, unscaled bitmap sizes; types without a controller model have no
            ' entry.
            Dim sizes As Dictionary(Of ControllerType, Size) = GetImageSize()
            ' Placed setting numbers per type, seeded with 0 for each type that has a model, so a
            ' setting numbered 0 counts as already placed and never gets a position.
            Dim controllerNos As GenericMultiMap(Of ControllerType, Integer) = GetRemoconNo()

            ' The column advances once per placed controller across all outdoor units in the call,
            ' so the controllers of one line are laid out left to right without gaps.
            Dim column As Integer = CInt(Constant.RemoteControllerBasePosition.Column)
            Dim row As Integer = (lineNo Mod 2) * 4 + 3
            For Each outdoor As ST.Entity.OutdoorDetails In outdoors
                For Each controllerNo As ControllerType In ControllerTypeExtensions.DirectSelectableTypes()
                    For Each setting As LantaliaEntity.ControllerSettingEntity In GetControllerSetting(controllerNo)
                        ' A setting is placed under the first outdoor unit whose wiring system it
                        ' connects to; the duplicate check below keeps a setting connected to
                        ' several outdoor units from being placed twice.
                        If Not setting.IsConnected(outdoor.WiringSystem) Then Continue For
                        If controllerNos(controllerNo).Contains(setting.No) Then Continue For
                        controllerNos.Add(controllerNo, setting.No)

                        Dim position As New Graphics.ImagePositionEntity
                        position.No = setting.No
                        position.Column = column
                        position.Row = row
                        position.Page = lineNo \ 2
                        ' The image is centered on the column's grid line, with its bottom on the
                        ' bottom of the row's cell. If the grid size were 100, a 60 by 40 image in
                        ' column 8, row 3 gets X 770 and Y 360.
                        position.X = Constant.GridSize * column - CInt(sizes(controllerNo).Width / 2)
                        position.Y = Constant.GridSize * row + Constant.GridSize - sizes(controllerNo).Height
                        position.Width = sizes(controllerNo).Width
                        position.Height = sizes(controllerNo).Height

                        _positions.Add(controllerNo, position)
                        column += 1
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' リモコンの画像の大きさを取得します。
        ''' </summary>
        Private Function GetImageSize() As Dictionary(Of ControllerType, Size)
            Dim sizes As New Dictionary(Of ControllerType, Size)

            For Each controllerNo As ControllerType In ControllerTypeExtensions.DirectSelectableTypes()
                Dim model As LantaliaEntity.ControllerModel = Equipment.GetControllerModel(controllerNo)
                If model Is Nothing Then Continue For

                Dim imageFile As String = IO.Path.Combine(ImageDirectory, If(ImageFormat = ST.ImageFormat.Raster, model.Image, model.Metafile))
                Using namedBitmap As New ImageReader(imageFile)
                    Dim bitmap As Image = namedBitmap.ReadImage
                    sizes.Add(controllerNo, New Size(bitmap.Width, bitmap.Height))
                End Using
            Next

            Return sizes
        End Function

        ''' <summary>
        ''' リモコンの識別連番を取得します。
        ''' </summary>
        Private Function GetRemoconNo() As GenericMultiMap(Of ControllerType, Integer)
            Dim controllerNos As New GenericMultiMap(Of ControllerType, Integer)

            For Each controllerNo As ControllerType In ControllerTypeExtensions.DirectSelectableTypes()
                Dim model As LantaliaEntity.ControllerModel = Equipment.GetControllerModel(controllerNo)
                If model Is Nothing Then Continue For

                controllerNos.Add(controllerNo, 0)
            Next

            Return controllerNos
        End Function

        ''' <summary>
        ''' 指定されたリモコンの種類の設定情報を取得します。
        ''' </summary>
        ''' <param name="controller">リモコンの種類を表す値です。</param>
        Private Function GetControllerSetting(ByVal controller As ControllerType) As LantaliaEntity.ControllerSettingCollection
            Dim ctrl As LantaliaEntity.CentralControllerEntity = Settings.CentralControllerSetting
            ' Only the compliant, central and on/off types have setting collections; any other
            ' type gives Nothing, which the two-argument overload passes on.
            Select Case controller
                Case ControllerType.Compliant
                    Return ctrl.CompliantSettings
                Case ControllerType.Central
                    Return ctrl.CentralSettings
                Case ControllerType.OnOff
                    Return ctrl.OnOffSettings
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' 指定されたリモコンを取得します。
        ''' </summary>
        ''' <param name="controller">リモコンの種類を表す値です。</param>
        ''' <param name="no">リモコンの番号です。</param>
        Private Function GetControllerSetting(ByVal controller As ControllerType, ByVal no As Integer) As LantaliaEntity.ControllerSettingEntity
            Dim settingCollection As LantaliaEntity.ControllerSettingCollection = GetControllerSetting(controller)
            If settingCollection Is Nothing Then Return Nothing
            ' Returns Nothing when the type has no collection; otherwise it returns whatever
            ' GetEntity gives for that number.
            Return settingCollection.GetEntity(no)
        End Function

    End Class
End Namespace
