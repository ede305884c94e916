' Draws the relay interface device for one line of outdoor units, together with its network
' wiring. Draw stops early when there is no target BMS entity or no relay interface model.
' Otherwise it places the image in the TscInterfaceBasePosition column, on the grid row of the
' line's top outdoor unit, and labels it above. DrawNetworkLine then draws three polylines: from a
' branch line to the interface, from the interface toward the outdoor units, and from above the
' top unit down to a reachable remote controller.
Imports System.Drawing
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw
Imports Midarel.Entity

Namespace Graphics.Elements.BmsSystem

  ''' <summary>制御インターフェース</summary>
  Public Class TscInterfaceElement
    Inherits CombinedInterfaceElement

#Region "Field"


    ''' <summary>フォントサイズ</summary>
    Private Const FontSize As Single = 12

    ''' <summary>
    ''' Searched by unit No to find the row and page of the line's top unit.
    ''' </summary>
    Private _outdoorPositions As ImagePositionCollection
    Private _remoconPositionManager As RemoteControllerPositionManager
    Private ReadOnly Offset As Integer = Constant.GridSize / 2
#End Region

#Region "Constructor"

    Public Sub New(ByVal baseGraphics As IDesignGraphics, _
            ByVal outdoorPositions As ImagePositionCollection, ByVal controllerPositions As ImagePositionMultiMap)
      MyBase.New(baseGraphics)
      _outdoorPositions = outdoorPositions
      ' Lets DrawNetworkLine ask whether the top unit has a reachable remote controller and where
      ' that controller sits.
      _remoconPositionManager = New RemoteControllerPositionManager(controllerPositions)
    End Sub

#End Region

#Region "Method"

    ''' <summary>描画する</summary>
    Public Sub Draw(ByVal topOutdoor As OutdoorDetails)
      '単体BMSである場合、処理を終了する
      Dim targetEntity As BmsEntity = GetTargetBmsEntity()

      If (targetEntity Is Nothing) Then
        Exit Sub
      End If

      'システムモデルを入手
      Dim model As SystemModel = Me.GetSystemModel(Me.GetTargetBmsSystem(), DeviceType.RelayInterface)

      If (model Is Nothing) Then
        Exit Sub
      End If

      Dim path As String = model.GetImagePath(Me.ImageDirectory, Me.ImageFormat)

      ' The Row and Page of this position decide where the interface and all its lines are placed.
      Dim topPosition As ImagePositionEntity = _outdoorPositions.GetImagePosition(topOutdoor.No)

      Using reader As New ImageReader(path)
        Dim image As System.Drawing.Image = reader.ReadImage
        Dim drawingRect As New System.Drawing.Rectangle

        drawingRect.Width = image.Width * Constant.ImageFactor
        drawingRect.Height = image.Height * Constant.ImageFactor
        drawingRect.X = Constant.GridSize * Constant.TscInterfaceBasePosition.Column - drawingRect.Width / 2
        ' Centers the image vertically in the top unit's grid row, page-relative.
        drawingRect.Y = Constant.GridSize * topPosition.Row + CInt(Constant.GridSize / 2 - drawingRect.Height / 2)
        Dim key As String = String.Format("{0}_{1}_BMS_{2}", targetEntity.SystemType, DeviceType.RelayInterface, topOutdoor.No)
        Dim rect As Rectangle = drawingRect
        ' Only the drawn copy is shifted onto the page. The unshifted drawingRect goes to
        ' DrawNetworkLine, which applies the page offset itself; passing rect would shift the
        ' lines twice.
        rect.Y += Me.GetPageOffset(topPosition.Page)

        Me.DrawUnitImage(image, key, rect)

        If Not String.IsNullOrEmpty(model.Name) Then
          Me.DrawText(key, model.Name, rect.X, rect.Y - 20, FontSize, True, False, ObjectHAlignments.Left)
        End If

        'ネットワーク配線を描画する
        Me.DrawNetworkLine(topPosition, drawingRect)
      End Using

    End Sub

    'リレーインターフェースには別のネットワークライン枝から線が引かれる。なので描画方法が異なる。
    Private Sub DrawNetworkLine(ByVal position As ImagePositionEntity, ByVal imageRect As Rectangle)
      Dim points As New PointFCollection
      'リレーインターフェースから室外機へ接続
      If (position.Row - 1) = 0 Then
        ' For row 1 the branch starts two and a half grid cells down; for other rows it starts
        ' three rows above. For example, with grid 100, Row 1 gives y = 250 and Row 5 gives y =
        ' 200.
        points.Add((Constant.TscInterfaceBasePosition.Column - 1.5F) * Constant.GridSize, Constant.GridSize * (position.Row + 1) + Offset)  ' オフセットでPage2以降を表現
      Else
        points.Add((Constant.TscInterfaceBasePosition.Column - 1.5F) * Constant.GridSize, Constant.GridSize * (position.Row - 3))
      End If
      points.Add(points(0).X, imageRect.Top + CInt(imageRect.Height / 2))
      ' Ends at the interface's left edge, at its mid-height.
      points.Add(imageRect.Left, points(1).Y)
      points.Offset(0, Me.GetPageOffset(position.Page))

      Me.DrawLines(points, 0.5F)

      'リモコン(systemtypeから)へ接続する
      points.Clear()

      points.Add(imageRect.Right, imageRect.Top + CInt(imageRect.Height / 2))
      ' Runs right to one column before the outdoor base column.
      points.Add((Constant.OutdoorBasePosition.Column - 1.0F) * Constant.GridSize, points(0).Y)
      points.Offset(0, Me.GetPageOffset(position.Page))

      Me.DrawLines(points, 0.5F)
      points.Clear()

      'リモコン(controllaerconnectornoから)へ接続する
      points.Add((position.Column - 1) * Constant.GridSize + Offset, Constant.GridSize * position.Row - Offset)
      ' Goes down to the remote controller's row when one is reachable, and otherwise ends at the
      ' interface's mid-height.
      If (_remoconPositionManager.IsReachableRemoteController(position)) Then
        Dim remoconPosition As ImagePositionEntity = _remoconPositionManager.GetRemoteControllerPosition(position)
        points.Add(points(0).X, Constant.GridSize * remoconPosition.Row)
      Else
        points.Add(points(0).X, imageRect.Top + CInt(imageRect.Height / 2))
      End If

      points.Offset(0, Me.GetPageOffset(position.Page))
      Me.DrawLines(points, 0.5F)
    End Sub
#End Region


  End Class

End Namespace
