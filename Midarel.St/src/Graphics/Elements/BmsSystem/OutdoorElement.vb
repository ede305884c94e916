' Draws the outdoor units, the header and local server devices, and the network wiring between
' them on a grid-based design page. OutdoorElement keeps a growing position list, so
' CreatePosition must run for a line before Draw. Draw then walks that list: it draws each unit
' image, joins the unit to an earlier unit on the same row, labels the first unit of a row with
' its wiring system, and lists its title values beneath it. ServerElement and SystemElement each
' place a header image and a local server image at fixed grid points and join them with one
' polyline. Both treat a zero rectangle width as meaning a device was not drawn, and SystemElement
' also keeps the drawn local server rectangle for later callers.
Imports Midarel.St.Entity
Imports System.Drawing
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw
Imports Midarel.St.Graphics
Imports Midarel.St.Parts
Imports Midarel.St.Manager
Imports Midarel.Entity

Namespace Graphics.Elements.BmsSystem

  ''' <summary>室外機素子クラス</summary>
  Public Class OutdoorElement
    Inherits BmsSystemElement

#Region "Field"

    ''' <summary>フォントサイズ</summary>
    Private Const FontSize As Single = 11

    ''' <summary>
    ''' Grows with every CreatePosition call and is read by Draw, GetBeforePosition and users of
    ''' Positions. Nothing in this class removes entries.
    ''' </summary>
    Private _positions As New ImagePositionCollection
    ''' <summary>
    ''' Supplies the title blueprint cells that DrawTitle uses to name its table columns.
    ''' </summary>
    Private _drawing As Entity.DrawingEntity
    ''' <summary>
    ''' Half a grid cell, used to run network lines through the middle of a cell. The integer
    ''' conversion rounds, so an odd grid size such as 25 gives 12.
    ''' </summary>
    Private ReadOnly Offset As Integer = Constant.GridSize / 2

#End Region

#Region "Constructor"

    Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal drawing As Entity.DrawingEntity)
      MyBase.New(baseGraphics)
      _drawing = drawing
    End Sub

#End Region

#Region "Property"

    ''' <summary>画像形式に応じた倍率</summary>
    Private ReadOnly Property Magnification() As Double
      Get
        ' Draw and CreatePosition both scale image sizes by this factor, so the computed positions
        ' only match the drawn images while both use the same value.
        If Me.ImageFormat <> ImageFormats.Vector Then
          Return 1
        End If
        Return 3.19
      End Get
    End Property

    Public ReadOnly Property Positions() As ImagePositionCollection
      Get
        Return _positions
      End Get
    End Property

#End Region

#Region "Method"

    ''' <summary>描画する</summary>
    Public Sub Draw()
      '室外機
      For Each position As ImagePositionEntity In _positions
        Threading.Thread.Sleep(1)
        ' The details are looked up again from the settings by the position's No instead of being
        ' stored with the position.
        Dim detail As New OutdoorDetails(Settings.OutdoorSettings.GetOutdoorSetting(position.No), Settings, Equipment)

        Using reader As New ImageReader(IO.Path.Combine(ImageDirectory, detail.ImageFile(ImageFormat)))
          Dim image As System.Drawing.Image = reader.ReadImage

          Dim drawingRect As New System.Drawing.Rectangle
          drawingRect.X = position.X
          ' X is used as stored, while Y is moved down onto the position's page, because stored
          ' positions are page-relative.
          drawingRect.Y = position.Y + Me.GetPageOffset(position.Page)
          ' Uses the same scaling as CreatePosition, so the drawn image matches the size computed
          ' there.
          drawingRect.Width = image.Width * Magnification / 1.87 * Constant.ImageFactor
          drawingRect.Height = image.Height * Magnification / 1.87 * Constant.ImageFactor
          Me.DrawUnitImage(image, detail.No.ToString, drawingRect)
        End Using

        '前にある室外機を入手
        Dim beforePosition As ImagePositionEntity = Me.GetBeforePosition(position)

        'ネットワーク配線を描画する
        Me.DrawNetworkLine(position, beforePosition)

        '前に室外機がない場合は系統名称を表示する
        If beforePosition Is Nothing Then
          ' Only a unit with no earlier unit on its row gets the wiring system label, so each row
          ' shows it once.
          Me.DrawWiringSystemText(detail, position)
        End If
        '名称などのタイトルを描画
        Me.DrawTitle(position)
      Next

    End Sub

    Private Sub DrawNetworkLine(ByVal position As ImagePositionEntity, ByVal beforePosition As ImagePositionEntity)
      Dim points As New PointFCollection
      ' The network line runs horizontally through the middle of the grid row above the unit. For
      ' example, with a grid size of 100 and Row 2, it lies at y = 100 + 50 = 150.
      Dim lineRow As Integer = Constant.GridSize * (position.Row - 1) + Offset

      '前に機器がある場合は終点を設定
      If beforePosition IsNot Nothing Then
        '前の機器から直線を引く
        points.Add(beforePosition.Column * Constant.GridSize, lineRow)
      Else
        'ない場合はネットワーク線の始点から
        points.Add(position.Column * Constant.GridSize - Offset, lineRow)
      End If

      '直前の座標から室外機の上に接続
      points.Add(position.Column * Constant.GridSize, lineRow)
      ' Drops vertically from the network line to the top of the unit image, keeping the X of the
      ' previous point. For example, with grid 100, Column 3, Row 1 and no earlier unit, the
      ' points are (250,50), (300,50) and (300,Y).
      points.Add(points(points.Count - 1).X, position.Y)

      ' The polyline is built page-relative, so it is shifted onto the position's page as a whole
      ' before drawing.
      points.Offset(0, Me.GetPageOffset(position.Page))

      '描画
      Me.DrawLines(points, 0.5F)
    End Sub

    ''' <summary>室外機の系統名称を描画</summary>
    Private Sub DrawWiringSystemText(ByVal outdoorDetail As OutdoorDetails, ByVal position As ImagePositionEntity)
      ' Excel export lifts the label 40 above the reference point instead of 20.
      Dim imageDisplacementY As Integer = If(ExportType = St.ExportType.Excel, 40, 20)

      '文字を出力する場所計算
      Dim textPosition As New Point()
      textPosition.X = position.X + 30
      ' Places the label 30 to the right of the image's left edge, and above the image top by half
      ' a grid cell plus the export-dependent displacement.
      textPosition.Y = position.Y - Offset - imageDisplacementY + Me.GetPageOffset(position.Page)

      DrawText(outdoorDetail.DrawKey, outdoorDetail.WiringSystem, textPosition.X, textPosition.Y, 14, False, False, ObjectHAlignments.Left)
    End Sub

    ''' <summary>タイトルを描画</summary>
    Private Sub DrawTitle(ByVal position As ImagePositionEntity)
      Dim textCollection As New DesignCollection

      'タイトル順に描画する
      Dim titleKeys() As String = {
          "OutdoorTitleLine", _
          "OutdoorTitleName", _
          "OutdoorTitleType", _
          "OutdoorTitleModel", _
          "OutdoorTitlePower", _
          "OutdoorTitlePosition", _
          "OutdoorTitleTemperature", _
          "OutdoorTitleRefrigerant"
      }

      '描画する項目を結合
      Dim dataTable As New DataTable()
      ' Adds a column only for title keys that have at least one blueprint cell, using the first
      ' cell's text as the column name. A key without cells adds no column, and every later column
      ' moves down one index.
      For titleIndex As Integer = 0 To titleKeys.Length - 1
        Dim cellCollection As DesignCollection = _drawing.GetBlueprintCollection(titleKeys(titleIndex), True)

        If (cellCollection.Count <> 0) Then
          dataTable.Columns.Add(cellCollection(0).Text)
        End If

      Next

      'データを設定
      Dim manager As UnitManager = UnitManager.Instance
      Dim outdoorDetail As OutdoorDetails = New OutdoorDetails(Settings.OutdoorSettings.GetOutdoorSetting(position.No), Settings, Equipment)
      ' Only one row is ever built. Values are assigned by column index, so column k gets the k-th
      ' case below whichever title key produced that column.
      Dim row As DataRow = dataTable.NewRow()

      For columnIndex As Integer = 0 To dataTable.Columns.Count - 1
        Select Case columnIndex
          Case 0
            row(columnIndex) = outdoorDetail.RefrigerantNo.ToString()
          Case 1
            row(columnIndex) = outdoorDetail.Name
          Case 2
            row(columnIndex) = manager.GetUnitEntity(outdoorDetail.UnitType).Name
          Case 3
            '能力形名の最初のハイフン以降を抽出する
            Dim capacity As String = outdoorDetail.CapacityName
            ' Keeps only the text after the first hyphen, so "A-12" becomes "12". A name without a
            ' hyphen is kept whole.
            If capacity.IndexOf("-") >= 0 Then
              capacity = capacity.Substring(capacity.IndexOf("-") + 1)
            End If

            row(columnIndex) = capacity
          Case 4
            row(columnIndex) = String.Concat(CStr(outdoorDetail.HorsePower), PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.PowerUnit))
          Case 5
            ' Only the values 1, 2 and 3 are mapped. Any other value leaves the cell empty, and it
            ' then prints as an empty string.
            Select Case outdoorDetail.OutdoorUnitPosition
              Case 1
                row(columnIndex) = OptionStrings.PositionUpper
              Case 3
                row(columnIndex) = OptionStrings.PositionLower
              Case 2
                row(columnIndex) = OptionStrings.PositionCenter
            End Select
          Case 6
            ' The unit mark follows each value. For example, cooling 27, heating 20 and mark m
            ' give "27.0m/20.0m".
            row(columnIndex) = String.Format("{0:f1}{2}/{1:f1}{2}", Settings.SystemSetting.CoolingTemperature, Settings.SystemSetting.HeatingTemperature, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.TemperatureUnit))
          Case 7
            row(columnIndex) = String.Format("{0:f1}{1}", outdoorDetail.AdditionalRefrigerant, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.GravityUnit))

        End Select
      Next
      dataTable.Rows.Add(row)

      ' Grows by 20 only for columns that are actually drawn, so hidden items leave no gap between
      ' lines.
      Dim lineYOffset As Integer = 0
      Dim textList As New List(Of String)
      Dim pointList As New PointFCollection

      'データ内容を描画する
      For columnIndex As Integer = 0 To dataTable.Columns.Count - 1
        '文字列なし
        Select Case columnIndex
          ' Output options can hide columns 1 to 4, while columns 0 and 5 to 7 are always drawn.
          Case 1
            ' 名称
            If Not (Settings.OptionSetting.Output.OutdoorNameCheck) Then
              Continue For
            End If
          Case 2
            ' タイプ
            If Not (Settings.OptionSetting.Output.OutdoorTypeCheck) Then
              Continue For
            End If
          Case 3
            ' 型式
            If Not (Settings.OptionSetting.Output.OutdoorModelCheck) Then
              Continue For
            End If
          Case 4
            ' 馬力
            If Not (Settings.OptionSetting.Output.OutdoorPowerCheck) Then
              Continue For
            End If
        End Select

        Dim column As DataColumn = dataTable.Columns(columnIndex)

        '各行のデータを取得する
        For rowIndex As Integer = 0 To dataTable.Rows.Count - 1
          Dim tempRow As DataRow = dataTable.Rows(rowIndex)

          textList.Add(tempRow(column).ToString)
          ' With a single row, rowIndex is always 0, so every text starts at position.X. Each
          ' drawn column sits 20 lower than the last, starting 20 below the unit bottom: with
          ' Bottom 200, the first three drawn items go at y 220, 240 and 260.
          pointList.Add(position.X + (Constant.GridSize * rowIndex), position.Bottom + 20 + lineYOffset)
        Next


        lineYOffset += 20
      Next

      ' The page shift is applied once to all text points, after the page-relative layout is done.
      pointList.Offset(0, Me.GetPageOffset(position.Page))

      For textIndex As Integer = 0 To textList.Count - 1
        ' Texts and points were added in pairs, so the same index matches each text with its
        ' point.
        DrawText(String.Empty, textList(textIndex), pointList(textIndex).X, pointList(textIndex).Y, FontSize, False, False, ObjectHAlignments.Left)
      Next

    End Sub

    ''' <summary>可変なイメージの位置を作成する</summary>
    ''' <remarks>描画可能な機器数の判断にも利用する</remarks>
    Public Sub CreatePosition(ByVal lineNo As Integer, ByVal outdoors() As OutdoorDetails)

      'データが他の機器と比べてまちまちな場合、色々危ないので機器の画像から横幅を取得
      Dim imageSize As System.Drawing.Size = System.Drawing.Size.Empty

      ' The first unit's image sets the size for the whole line, so outdoors must hold at least
      ' one element or reading index 0 throws.
      Dim definition As OutdoorDetails = outdoors(0)
      Using reader As New ImageReader(IO.Path.Combine(Me.ImageDirectory, definition.ImageFile(ImageFormat)))
        Dim image As System.Drawing.Image = reader.ReadImage

        imageSize.Width = image.Width * Magnification / 1.87 * Constant.ImageFactor
        imageSize.Height = image.Height * Magnification / 1.87 * Constant.ImageFactor
      End Using

      '室外機マップID
      Dim newPositions As New ImagePositionCollection

      For outdoorIndex As Integer = 0 To outdoors.Length - 1
        Dim outdoor As OutdoorDetails = outdoors(outdoorIndex)
        Dim pos As New ImagePositionEntity

        pos.No = outdoor.No
        ' Units of one line go in consecutive columns starting at OutdoorBasePosition.Column, in
        ' array order.
        If outdoorIndex = 0 Then
          pos.Column = Constant.OutdoorBasePosition.Column
        Else
          pos.Column = newPositions(outdoorIndex - 1).Column + 1
        End If
        ' Two lines share a page. Even lines use row 1 and odd lines use row 1 + BetweenLantaliaLink.
        ' For example, lineNo 5 gives row 1 + BetweenLantaliaLink on page 2.
        pos.Row = (lineNo Mod 2) * Constant.BetweenLantaliaLink + 1
        ' For example, with a grid size of 100, Column 3 and an image 60 wide, X = 300 - CInt(50 -
        ' 30) = 280. Y is worked out the same way from the row and the image height.
        pos.X = Constant.GridSize * pos.Column - CInt(Constant.GridSize / 2 - imageSize.Width / 2)
        pos.Y = Constant.GridSize * pos.Row + CInt(Constant.GridSize / 2 - imageSize.Height / 2)
        ' Width spans every unit in the combination side by side, while Height is one image high.
        pos.Width = imageSize.Width * outdoor.Combination.Count
        pos.Height = imageSize.Height
        pos.Page = (lineNo \ 2)

        'ラインに関する付加情報
        newPositions.Add(pos)
      Next

      '既存の位置に登録
      _positions.AddRange(newPositions)
    End Sub

    ''' <summary>指定された機器の前にある機器情報を入手する</summary>
    Private Function GetBeforePosition(ByVal position As ImagePositionEntity) As ImagePositionEntity
      ' Returns the first entry, in collection order, that has the same row and a smaller column,
      ' which is not necessarily the nearest one.
      For Each temp As ImagePositionEntity In _positions
        If (temp.Column < position.Column AndAlso temp.Row = position.Row) Then
          Return temp
        End If
      Next

      '無ければnull
      Return Nothing
    End Function
#End Region

  End Class

  ''' <summary>サーバー素子クラス</summary>
  Public Class ServerElement
    Inherits BmsSystemElement

#Region "Field"

    ''' <summary>フォントサイズ</summary>
    Private Const FontSize As Single = 14

    ''' <summary>
    ''' Half a grid cell, and also the X of the vertical network trunk in DrawNetworkLine.
    ''' </summary>
    Private ReadOnly Offset As Integer = Constant.GridSize / 2

#End Region

#Region "Constructor"

    Public Sub New(ByVal baseGraphics As IDesignGraphics)
      MyBase.New(baseGraphics)
    End Sub

#End Region

#Region "Method"

    ''' <summary>描画する</summary>
    ''' <remarks>ヘッダー機器に関する描画</remarks>
    Public Sub Draw()
      ' The network type picks the device models and also forms part of the keys given to the
      ' drawn items.
      Dim networkType As BmsType = Settings.CentralControllerSetting.GetNetworkType

      ' Keeps zero width when no header model exists, and DrawNetworkLine reads that as no header.
      Dim headerRect As New Rectangle
      Dim model As SystemModel

      '連動機器
      model = GetSystemModel(networkType, DeviceType.Header)
      If model IsNot Nothing Then
        Dim path As String = model.GetImagePath(ImageDirectory, ImageFormat)

        Using reader As New ImageReader(path)
          Dim image As System.Drawing.Image = reader.ReadImage

          headerRect.Width = image.Width * Constant.ImageFactor
          headerRect.Height = image.Height * Constant.ImageFactor
          ' Centers the image on the grid point of NetworkServerBasePosition. For example, with
          ' grid 100, Column 2 and width 60, X = 200 - 30 = 170.
          headerRect.X = Constant.GridSize * Constant.NetworkServerBasePosition.Column - headerRect.Width / 2
          headerRect.Y = Constant.GridSize * Constant.NetworkServerBasePosition.Row - headerRect.Height / 2
          Dim key As String = String.Format("{0}_{1}", networkType, DeviceType.Header)

          DrawUnitImage(image, key, headerRect)

          If Not String.IsNullOrEmpty(model.Name) Then
            ' The header name is drawn 20 above the image top.
            DrawText(key, model.Name, headerRect.X, headerRect.Top - 20, FontSize, True, False, ObjectHAlignments.Left)
          End If

        End Using
      End If

      '入力機器
      Dim serverRect As Rectangle
      ' serverRect is a structure, so without a local server model it stays all zero and
      ' DrawNetworkLine treats the server as absent.
      model = GetSystemModel(networkType, DeviceType.LocalServer)
      If model IsNot Nothing Then
        Dim path As String = model.GetImagePath(ImageDirectory, ImageFormat)

        Using reader As New ImageReader(path)
          Dim image As System.Drawing.Image = reader.ReadImage

          serverRect.Width = image.Width * Constant.ImageFactor
          serverRect.Height = image.Height * Constant.ImageFactor
          serverRect.X = Constant.GridSize * Constant.LocalServerBasePosition.Column - serverRect.Width / 2
          serverRect.Y = Constant.GridSize * Constant.LocalServerBasePosition.Row - serverRect.Height / 2
          Dim key As String = String.Format("{0}_{1}", networkType, DeviceType.LocalServer)

          Me.DrawUnitImage(image, key, serverRect)

          If Not String.IsNullOrEmpty(model.Name) Then
            ' The server name goes 40 below the server image, and the software model text goes 80
            ' below.
            DrawText(key, model.Name, serverRect.X, serverRect.Bottom + 40, FontSize, True, False, ObjectHAlignments.Left)
          End If

          ' ソフトモデル
          Dim softModel As SystemModel = GetSystemModel(networkType, DeviceType.Software)
          ' The software model is looked up only when a local server model exists, and its
          ' ModelName, not its Name, is printed.
          If softModel IsNot Nothing Then
            DrawText(key, softModel.ModelName, serverRect.X, serverRect.Bottom + 80, FontSize, True, False, ObjectHAlignments.Left)
          End If
        End Using
      End If

      'ネットワーク配線を描画する
      Me.DrawNetworkLine(headerRect, serverRect)
    End Sub

    ''' <summary>
    ''' Builds one polyline along x = Offset. It runs from the header bottom down to half a grid
    ''' above the server row, then to the server top, then to the server's right edge, and ends half
    ''' a column past the server column. Without a header, the first two points are skipped.
    ''' </summary>
    Private Sub DrawNetworkLine(ByVal headerRect As Rectangle, ByVal serverRect As Rectangle)
      Dim points As New PointFCollection

      If headerRect.Width <> 0 Then
        points.Add(Offset, headerRect.Bottom)
        points.Add(points(0).X, (Constant.LocalServerBasePosition.Row - 0.5F) * Constant.GridSize)
      End If
      If serverRect.Width <> 0 Then
        points.Add(Offset, (Constant.LocalServerBasePosition.Row - 0.5F) * Constant.GridSize)
        points.Add(points(points.Count - 1).X, serverRect.Top)
        points.Add(serverRect.Right, Constant.LocalServerBasePosition.Row * Constant.GridSize)
      Else
        ' Without a server, the trunk still runs down to the server row, so the final point adds a
        ' horizontal run along that row.
        points.Add(Offset, (Constant.LocalServerBasePosition.Row - 0.5F) * Constant.GridSize)
        points.Add(Offset, Constant.LocalServerBasePosition.Row * Constant.GridSize)
        points.Add(Offset, Constant.LocalServerBasePosition.Row * Constant.GridSize)
      End If
      points.Add((Constant.LocalServerBasePosition.Column + 0.5F) * Constant.GridSize, Constant.LocalServerBasePosition.Row * Constant.GridSize)

      Me.DrawLines(points, 0.5F, 2)
    End Sub

#End Region


  End Class

  ''' <summary>システム素子クラス</summary>
  Public Class SystemElement
    Inherits BmsSystemElement

#Region "Field"

    ''' <summary>フォントサイズ</summary>
    Private Const FontSize As Single = 14

#End Region

#Region "Constructor"

    Public Sub New(ByVal baseGraphics As IDesignGraphics)
      MyBase.New(baseGraphics)
    End Sub

#End Region

#Region "Method"

    ''' <summary>描画する</summary>
    ''' <remarks>ヘッダー機器に関する描画</remarks>
    Public Sub Draw(ByVal pageNo As Integer)
      ' Draws for one page: pageNo times the page height moves both images down onto that page.
      Dim targetType As BmsType = GetTargetBmsSystem()

      Dim headerRect As New Rectangle
      Dim model As SystemModel

      model = GetSystemModel(GetTargetBmsSystem(), DeviceType.Header)
      If model IsNot Nothing Then
        Dim path As String = model.GetImagePath(ImageDirectory, ImageFormat)
        Dim key As String = String.Format("{0}_{1}", targetType, DeviceType.Header)

        Using reader As New ImageReader(path)
          Dim image As System.Drawing.Image = reader.ReadImage

          headerRect.Width = image.Width * Constant.ImageFactor
          headerRect.Height = image.Height * Constant.ImageFactor
          headerRect.X = Constant.GridSize * (Constant.HeaderBasePosition.Column) - headerRect.Width / 2
          ' Centers the header on HeaderBasePosition's grid point and then shifts it by pageNo
          ' page heights. For page 2 with a page height of 1000, that adds 2000.
          headerRect.Y = CInt(Constant.GridSize * (Constant.HeaderBasePosition.Row) - headerRect.Height / 2) + pageNo * GetPageSize.Height

          DrawUnitImage(image, key, headerRect)

          If Not String.IsNullOrEmpty(model.Name) Then
            DrawText(key, model.Name, headerRect.X, headerRect.Top - 20, FontSize, True, False, ObjectHAlignments.Left)
          End If
        End Using
      End If

      '入力機器
      Dim serverRect As Rectangle
      model = GetSystemModel(targetType, DeviceType.LocalServer)
      If model IsNot Nothing Then
        Dim path As String = model.GetImagePath(ImageDirectory, ImageFormat)
        Dim key As String = String.Format("{0}_{1}", targetType, DeviceType.LocalServer)

        Using reader As New ImageReader(path)
          Dim image As System.Drawing.Image = reader.ReadImage

          serverRect.Width = image.Width * Constant.ImageFactor
          serverRect.Height = image.Height * Constant.ImageFactor
          serverRect.X = Constant.GridSize * (Constant.ServerBasePosition.Column) - serverRect.Width / 2
          serverRect.Y = CInt(Constant.GridSize * (Constant.ServerBasePosition.Row) - serverRect.Height / 2) + pageNo * GetPageSize.Height

          DrawUnitImage(image, key, serverRect)
          ' Records the drawn server rectangle, page shift included, for LocalServerPosition.
          ' Without a local server model this step is skipped and the earlier values remain.
          _localServerPosition.X = serverRect.X
          _localServerPosition.Y = serverRect.Y
          _localServerPosition.Width = serverRect.Width
          _localServerPosition.Height = serverRect.Height
        End Using
      End If

      'ネットワーク配線を描画する
      Me.DrawNetworkLine(headerRect, serverRect)
    End Sub

    ''' <summary>
    ''' Draws a horizontal line from x = 0 at the header's mid-height, through the header and server
    ''' edges, to half a column past ServerBasePosition's column. Without a header, the line runs at
    ''' the server row instead. With neither device, the point list stays empty.
    ''' </summary>
    Private Sub DrawNetworkLine(ByVal headerRect As Rectangle, ByVal serverRect As Rectangle)
      Dim points As New PointFCollection

      If headerRect.Width <> 0 Then
        points.Add(0, headerRect.Bottom - (headerRect.Height / 2))
        points.Add(headerRect.Left, headerRect.Bottom - (headerRect.Height / 2))
        points.Add(headerRect.Right, points(0).Y)
        If serverRect.Width <> 0 Then
          points.Add(serverRect.Left, points(0).Y)
          points.Add(serverRect.Right, points(0).Y)
        End If

        points.Add((Constant.ServerBasePosition.Column + 0.5F) * Constant.GridSize, points(0).Y)
      ElseIf serverRect.Width <> 0 Then
        points.Add(0, Constant.ServerBasePosition.Row * Constant.GridSize)
        points.Add(serverRect.Left, points(0).Y)
        points.Add(serverRect.Right, points(0).Y)
        points.Add((Constant.ServerBasePosition.Column + 0.5F) * Constant.GridSize, points(0).Y)
      End If

      Me.DrawLines(points, 0.5F, 2)
    End Sub

#End Region

#Region "Property"
    ''' <summary>
    ''' The same object is returned on each call and is updated in place by Draw.
    ''' </summary>
    Private _localServerPosition As New ImagePositionEntity
    Public ReadOnly Property LocalServerPosition() As ImagePositionEntity
      Get
        Return _localServerPosition
      End Get
    End Property
#End Region

  End Class

End Namespace
