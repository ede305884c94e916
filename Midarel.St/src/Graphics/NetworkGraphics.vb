' Builds a wiring diagram on a DesignDraw canvas: outdoor units and controllers are laid out on a
' grid and joined by line patterns, with an optional building-management system section drawn on
' the left. Draw first calls GetSummaryData, which fills a "Total" DataTable with one row per
' outdoor unit and per controller, giving each a wiring group number (No), a BMS group (BmsNo) and
' a grid cell, and advances position.MaxRow past the rows used; Initialize then sizes the canvas
' from that. Draw walks the rows in BmsNo, No, Row, Col order, calling DrawSystem when a group
' starts, DrawUnit for every image and DrawNetworkLine for normal, earth and row-to-row connect
' lines. The fields wiringNo and holdRowA/B/C carry state from one call to the next, so these
' methods depend on being called in this order within one Draw.
Imports System.Drawing
Imports System.Threading

Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.UI
Imports Midarel.St.UI.Forms.Control.Design

Imports Midarel.Entity
Imports Midarel.Manager

Namespace Graphics
    ''' <summary>
    ''' Grid geometry used throughout: each unit column is 150 px wide and each grid row
    ''' WiringGridSize (200) px high. Units start 100 px (half a grid) in, and when a BMS section is
    ''' drawn the unit grid is pushed three columns to the right.
    ''' </summary>
    Public Class NetworkGraphics
        Inherits AbstractGraphics

        ''' <summary>
        ''' Height of one grid row in pixels; halved to 100 for the image inset in DrawUnit and for
        ''' the canvas margin in Initialize.
        ''' </summary>
        Protected Const WiringGridSize As Integer = 200
        ''' <summary>
        ''' Used as a 5 px unit: captions sit 10 px above images (x2) or 25 px below them (x5), and
        ''' the slash marks on the bus link reach 5 px each way.
        ''' </summary>
        Protected Const WiringLineSize As Integer = 5
        Protected Const WiringMaxCol As Integer = 5

        ''' <summary>
        ''' Row of the previous relay interface drawn by DrawSystem; when it is not -1, the next
        ''' call draws a vertical link at x 370 from that row. Set to -1 whenever a new trunk
        ''' starts.
        ''' </summary>
        Private holdRowA As Integer
        ''' <summary>
        ''' Countdown of DrawSystem calls for TouchScreen and StandardBacnet: header 1 and header 2
        ''' set it to -1, each call subtracts one, and when it reaches 0 or below a new trunk line
        ''' is drawn and it restarts at 12. For LonWorks it is tested but never decremented.
        ''' </summary>
        Private holdRowB As Integer
        ''' <summary>
        ''' Row of the last intelligent server drawn for StandardBacnet, used for the vertical link
        ''' at x 190 to the next server; only header 1 resets it.
        ''' </summary>
        Private holdRowC As Integer
        ''' <summary>
        ''' Current BMS group number. GetSummaryData resets and advances it, and SetControllerData
        ''' copies it into BmsNo, so it must be incremented before SetControllerData is called for a
        ''' new BMS group.
        ''' </summary>
        Private wiringNo As Integer

#Region "Constructor"

        Public Sub New(ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)
            MyBase.ExportType = ExportType.Excel
        End Sub

#End Region

#Region "Draw"

        ''' <summary>
        ''' 描画処理を実行します。
        ''' </summary>
        Public Overrides Sub Draw()

            ' The Finally block runs EndUpdate even when DrawNetworkLine throws for a missing
            ' pattern, so the control does not stay with updates suspended.
            Try
                'コントロールの更新を中止
                DesignDraw.BeginUpdate()

                ' position first carries the layout summary (MaxColumn, MaxRow) and is then reused
                ' as the per-row cursor passed to the draw methods.
                Dim position As DesignPosition = New DesignPosition
                Dim controllerSettings As CentralControllerEntity = Settings.CentralControllerSetting
                Dim dataSet As DataSet

                '*******************************************************
                'サマリーを取得
                '*******************************************************
                Select Case controllerSettings.BmsSystem
                    ' MaxColumn drives the canvas width in Initialize and is the column passed for
                    ' connect lines: 5 cells when no BMS section is drawn, 8 when the units are
                    ' shifted three columns right.
                    Case Midarel.SystemTypes.None
                        position.MaxColumn = 5
                    Case Else
                        position.MaxColumn = 8
                End Select
                ' GetSummaryData advances MaxRow from 0 to the number of grid rows used; the extra
                ' 1 added after it gives one more row of canvas height.
                position.MaxRow = 0
                dataSet = New DataSet

                ' position is updated in place, and dataSet receives the "Total" table that the
                ' loop below reads.
                GetSummaryData(position, dataSet, controllerSettings.CentralCount, controllerSettings.OnOffCount, Settings.CentralControllerSetting.BmsSystem)
                position.MaxRow = position.MaxRow + 1

                '*******************************************************
                '初期設定
                '*******************************************************
                Initialize(position)

                '*******************************************************
                'デザインを作成
                '*******************************************************
                Dim serialNo As Integer = -1
                ' holdRow tracks the grid row of the previous DataRow so a connect line can be
                ' drawn when the row changes; holdBmsNo tracks the current BMS group.
                Dim holdRow As Integer = -1
                Dim holdBmsNo As Integer = -1

                ' Sorting by BmsNo, No, Row, Col puts any controller rows of a group (placed at
                ' smaller Row values by SetControllerData) before its unit rows, and visits cells
                ' left to right, top to bottom.
                Dim total As DataRow() = dataSet.Tables.Item("Total").Select(String.Empty, "BmsNo ASC, No ASC, Row ASC, Col ASC")
                For Each row As DataRow In total

                    ' The first row opens the diagram with header 1, which draws the head of the
                    ' system section and resets all three holdRow fields. Neither block below
                    ' fires for this row because serialNo and holdBmsNo are set here.
                    If (serialNo = -1) Then
                        serialNo = Convert.ToInt32(row("No"))

                        '配線図(タッチパネルリモコン)
                        Call DrawSystem(Settings.CentralControllerSetting.BmsSystem, position, 1, row)

                        holdRow = Convert.ToInt32(row("Row"))
                        holdBmsNo = Convert.ToInt32(row("BmsNo"))
                    End If

                    ' A new BmsNo starts a new trunk through header 2, only for TouchScreen and
                    ' StandardBacnet. serialNo is updated too, so the wiring-group check below
                    ' does not draw the same group a second time.
                    If holdBmsNo <> Convert.ToInt32(row("BmsNo")) Then
                        serialNo = Convert.ToInt32(row("No"))
                        holdBmsNo = Convert.ToInt32(row("BmsNo"))

                        position.Column = Convert.ToInt32(row("Col"))
                        position.Row = Convert.ToInt32(row("Row"))

                        Select Case Settings.CentralControllerSetting.BmsSystem
                            Case Midarel.SystemTypes.TouchScreen
                                'タッチパネルリモコン
                                Call DrawSystem(Midarel.SystemTypes.TouchScreen, position, 1, row)
                            Case Midarel.SystemTypes.StandardBacnet
                                'BACnet
                                Call DrawSystem(Midarel.SystemTypes.StandardBacnet, position, 2, row)
                        End Select

                        holdRow = Convert.ToInt32(row("Row"))
                    End If

                    ' Any other change of No within the same BmsNo is a new wiring group: header 0
                    ' draws only that group's relay interface and its links.
                    If serialNo <> Convert.ToInt32(row("No")) Then
                        serialNo = Convert.ToInt32(row("No"))

                        position.Column = Convert.ToInt32(row("Col"))
                        position.Row = Convert.ToInt32(row("Row"))

                        '配線図(ローカルコントローラ)
                        Call DrawSystem(Settings.CentralControllerSetting.BmsSystem, position, 0, row)

                        holdRow = Convert.ToInt32(row("Row"))
                    End If

                    '画像描画
                    If Settings.CentralControllerSetting.BmsSystem = Midarel.SystemTypes.None Then
                        position.Column = Convert.ToInt32(row("Col"))
                    Else
                        position.Column = Convert.ToInt32(row("Col")) + 3
                    End If
                    position.Row = Convert.ToInt32(row("Row"))
                    ' Every row is drawn, controllers included; only rows with a Name get a
                    ' caption.
                    Call DrawUnit(dataSet, row, position)

                    ' Lines use the unshifted Col, because DrawNetworkLine applies its own 500 px
                    ' X base when a BMS is present.
                    position.Column = Convert.ToInt32(row("Col"))
                    position.Row = Convert.ToInt32(row("Row"))

                    Dim drawing As DrawingEntity
                    Dim manager As DrawingManager = New DrawingManager
                    ' A pattern set is fetched for each row; all three line types below read from
                    ' it.
                    drawing = manager.GetDrawing()

                    '通常線
                    Call DrawNetworkLine(drawing, Settings.CentralControllerSetting.BmsSystem, LineType.Normal, position)

                    '接地線
                    If Convert.ToInt32(row("EarthLine")) = 1 Then
                        ' EarthLine is 1 on the cell that ends a group's first grid row: the fifth
                        ' cell when the group wraps, or its last unit when the group fits in one
                        ' row.
                        position.Column = Convert.ToInt32(row("Col"))
                        position.Row = Convert.ToInt32(row("Row"))
                        Call DrawNetworkLine(drawing, Settings.CentralControllerSetting.BmsSystem, LineType.Earth, position)
                    End If

                    '接続線
                    If Convert.ToInt32(row("Row")) <> holdRow Then
                        ' When the grid row changes, connect pattern "0" is drawn at the previous
                        ' row (holdRow) to join it to the next one; this also fires between a
                        ' group's controller row and its first unit row, and between groups.
                        ' Column is set, but for this line type only Row affects placement.
                        position.Column = position.MaxColumn
                        position.Row = holdRow
                        Call DrawNetworkLine(drawing, Settings.CentralControllerSetting.BmsSystem, LineType.Connect, position)

                        holdRow = Convert.ToInt32(row("Row"))
                    End If
                Next

                '各シートのデザインの後処理
                Call FinalizeDesign()
            Finally
                'コントロールの更新を再開
                DesignDraw.EndUpdate()
            End Try

        End Sub

#Region "Initialize"

        ''' <summary>
        ''' 初期設定を行います。
        ''' </summary>
        ''' <param name="position"></param>
        ''' <remarks></remarks>
        Private Sub Initialize(ByVal position As DesignPosition)
            ' Must run after GetSummaryData, because the canvas size depends on the MaxRow it
            ' computed; all objects already on the canvas are removed first.
            Dim gridSize As Integer = WiringGridSize

            Call DesignDraw.ObjectRemoveAll()

            DesignDraw.ScaleMode = DesignDraw.ScaleModes.Pixels
            ' Width is 150 px per column plus half a grid: MaxColumn 8 gives 8 * 150 + 100 = 1300.
            ' Height is 200 px per row plus 100, so MaxRow 4 gives 5 * 200 + 100 = 1100.
            DesignDraw.DesignWidth = position.MaxColumn * 150 + CInt(gridSize / 2)
            DesignDraw.DesignHeight = (position.MaxRow + 1) * gridSize + CInt(gridSize / 2)
            DesignDraw.ShortcutMenu = False
        End Sub

#End Region

#Region "GetDrawData"

        ''' <summary>
        ''' 描画するネットワーク接続図のデータを取得します。
        ''' </summary>
        ''' <param name="position">描画位置情報</param>
        ''' <param name="sqlDataSet">出力先DataSet</param>
        ''' <remarks></remarks>
        Private Sub GetSummaryData(ByRef position As DesignPosition, ByRef sqlDataSet As DataSet, ByVal centralController As Integer, ByVal onOffController As Integer, ByVal systemType As Midarel.SystemTypes)
            ' drawDataSet is the caller's DataSet, so the table added here is the one Draw reads;
            ' a DataSet that already holds a "Total" table cannot be reused, since
            ' DataTableCollection.Add rejects a duplicate name.
            Dim drawDataSet As DataSet = sqlDataSet
            ' IndoorNum repeats Quantity for outdoor rows and is the value the BMS capacity check
            ' sums; controller rows leave Model, Quantity and IndoorNum unset.
            Dim dataTable As DataTable = New DataTable("Total")
            dataTable.Columns.Add("No", GetType(Integer))
            dataTable.Columns.Add("WiringSystem", GetType(String))
            dataTable.Columns.Add("Name", GetType(String))
            dataTable.Columns.Add("Model", GetType(String))
            dataTable.Columns.Add("Quantity", GetType(Integer))
            dataTable.Columns.Add("ImageFile", GetType(String))
            dataTable.Columns.Add("Col", GetType(Integer))
            dataTable.Columns.Add("Row", GetType(Integer))
            dataTable.Columns.Add("EarthLine", GetType(Integer))
            dataTable.Columns.Add("BmsNo", GetType(Integer))
            dataTable.Columns.Add("IndoorNum", GetType(Integer))
            drawDataSet.Tables.Add(dataTable)

            '外気処理装置設定情報をコピー
            Dim outdoorSettings As OutdoorSettingCollection = New OutdoorSettingCollection
            outdoorSettings.AddRange(Me.Settings.OutdoorSettings.ToArray)
            outdoorSettings.Sort()

            Dim cellPosition As DesignPosition = New DesignPosition

            '外気処理装置の描画データを取得してDataTableに変換
            For Each outdoorSetting As Midarel.Entity.OutdoorSetting In outdoorSettings
                Dim outdoor As OutdoorDetails = New OutdoorDetails(outdoorSetting, Me.Settings, Me.Equipment)

                Dim dataRow As DataRow

                ' Without a BMS every outdoor unit is listed; with one, units whose WiringSystem
                ' is empty are left out of the diagram. Every row starts at No 0, cell 0,0 and
                ' BmsNo 0, and is renumbered below.
                If (systemType = Midarel.SystemTypes.None) Then
                    dataRow = drawDataSet.Tables.Item("Total").NewRow
                    dataRow.Item("No") = 0
                    dataRow.Item("WiringSystem") = outdoorSetting.WiringSystem
                    dataRow.Item("Name") = outdoor.Name
                    dataRow.Item("Model") = outdoor.CapacityName
                    dataRow.Item("Quantity") = outdoor.ConnectedIndoorNo.Count
                    dataRow.Item("ImageFile") = outdoor.ImageFile(Me.ImageFormat)
                    dataRow.Item("Col") = 0
                    dataRow.Item("Row") = 0
                    dataRow.Item("EarthLine") = 0
                    dataRow.Item("BmsNo") = 0
                    dataRow.Item("IndoorNum") = outdoor.ConnectedIndoorNo.Count
                    drawDataSet.Tables.Item("Total").Rows.Add(dataRow)
                ElseIf (String.IsNullOrEmpty(outdoorSetting.WiringSystem) = False) Then
                    dataRow = drawDataSet.Tables.Item("Total").NewRow
                    dataRow.Item("No") = 0
                    dataRow.Item("WiringSystem") = outdoor.WiringSystem
                    dataRow.Item("Name") = outdoor.Name
                    dataRow.Item("Model") = outdoor.CapacityName
                    dataRow.Item("Quantity") = outdoor.ConnectedIndoorNo.Count
                    dataRow.Item("ImageFile") = outdoor.ImageFile(Me.ImageFormat)
                    dataRow.Item("Col") = 0
                    dataRow.Item("Row") = 0
                    dataRow.Item("EarthLine") = 0
                    dataRow.Item("BmsNo") = 0
                    dataRow.Item("IndoorNum") = outdoor.ConnectedIndoorNo.Count
                    drawDataSet.Tables.Item("Total").Rows.Add(dataRow)
                End If
            Next

            'シリアルNo再付番
            Dim serialNo As Integer = 0
            ' serialNoHold holds the WiringSystem of the current group, with Nothing meaning no
            ' group has been opened yet; holdRow is the previous unit row, used to set EarthLine
            ' when a group closes.
            Dim serialNoHold As String = Nothing
            Dim holdRow As DataRow = Nothing
            wiringNo = 0
            Dim indoorNum As Integer = 0
            ' rowCount counts BMS splits; each one adds a grid row to MaxRow at the end.
            Dim rowCount As Integer = 0

            Dim orderBy As String
            orderBy = "WiringSystem ASC"

            ' Select returns a snapshot array, so the controller rows that SetControllerData adds
            ' to the same table during this loop are not visited; sorting by WiringSystem keeps
            ' each wiring system's units together.
            Dim rows As DataRow() = dataTable.Select(String.Empty, orderBy)
            Dim index As Integer
            For index = 0 To rows.Length - 1
                Dim row As DataRow = rows(index)

                ' The first unit opens the first group: its controller rows are emitted at the
                ' current MaxRow, and MaxRow moves below them.
                If serialNoHold Is Nothing Then
                    serialNoHold = Convert.ToString(row("WiringSystem"))
                    Call SetControllerData(position, drawDataSet, centralController, onOffController, serialNo, serialNoHold)
                    cellPosition.Column = 0
                    cellPosition.Row = 0
                End If

                Dim wiringSystemChange As Boolean = False

                ' For TouchScreen and StandardBacnet only, connected indoor counts are summed
                ' across the groups of the current BmsNo; when the sum passes the limit, this unit
                ' opens a new BmsNo even if its WiringSystem is unchanged. For example, with limit
                ' 128 and three groups of 60, 50 and 30: 110 fits, 140 does not, so the third
                ' group starts BmsNo + 1 with indoorNum 30.
                If systemType = SystemTypes.TouchScreen Or _
                    systemType = SystemTypes.StandardBacnet Then
                    '同じBMS
                    indoorNum = indoorNum + Convert.ToInt32(row("IndoorNum"))

                    Dim MAX As Integer
                    Select Case systemType
                        Case SystemTypes.TouchScreen
                            MAX = IndoorTouchMax
                        Case SystemTypes.StandardBacnet
                            MAX = 128
                    End Select

                    ' Closing a group: if it never wrapped past its first grid row, its last unit
                    ' gets the earth line; MaxRow then advances by the rows the group used, a
                    ' partly filled row included. For example, Column 3 and Row 1 add 2, and
                    ' Column 0 and Row 2 (ended just after a wrap) also add 2.
                    If indoorNum > MAX Then
                        If cellPosition.Row = 0 Then
                            holdRow("EarthLine") = 1
                        End If
                        If cellPosition.Column = 0 Then
                            position.MaxRow = position.MaxRow + cellPosition.Row
                        Else
                            position.MaxRow = position.MaxRow + cellPosition.Row + 1
                        End If

                        ' wiringNo is advanced before SetControllerData so that the new controller
                        ' rows carry the new BmsNo.
                        wiringNo = wiringNo + 1
                        serialNo = 0
                        rowCount = rowCount + 1
                        serialNoHold = Convert.ToString(row("WiringSystem"))
                        indoorNum = Convert.ToInt32(row("IndoorNum"))
                        Call SetControllerData(position, drawDataSet, centralController, onOffController, serialNo, serialNoHold)
                        cellPosition.Column = 0
                        cellPosition.Row = 0
                        row.Item("No") = serialNo
                        row.Item("Col") = cellPosition.Column
                        row.Item("Row") = position.MaxRow + cellPosition.Row
                        row.Item("BmsNo") = wiringNo
                        cellPosition.Column = cellPosition.Column + 1
                        wiringSystemChange = True
                    End If
                End If
                If wiringSystemChange = False Then
                    ' Same WiringSystem: the unit takes the next column, and after five cells the
                    ' group wraps to the next grid row. Wrapping out of row 0 marks that fifth
                    ' unit with EarthLine.
                    If serialNoHold = Convert.ToString(row("WiringSystem")) Then
                        row.Item("No") = serialNo
                        row.Item("Col") = cellPosition.Column
                        row.Item("Row") = position.MaxRow + cellPosition.Row
                        row.Item("BmsNo") = wiringNo
                        cellPosition.Column = cellPosition.Column + 1
                        ' Five cells per grid row is fixed here and in SetControllerData,
                        ' independent of MaxColumn.
                        If cellPosition.Column = 5 Then
                            If cellPosition.Row = 0 Then
                                row.Item("EarthLine") = 1
                            End If
                            cellPosition.Row += 1
                            cellPosition.Column = 0
                        End If
                    Else
                        ' A different WiringSystem closes the current group the same way as a BMS
                        ' split and opens the next wiring group with serialNo + 1.
                        If cellPosition.Row = 0 Then
                            holdRow("EarthLine") = 1
                        End If
                        If cellPosition.Column = 0 Then
                            position.MaxRow = position.MaxRow + cellPosition.Row
                        Else
                            position.MaxRow = position.MaxRow + cellPosition.Row + 1
                        End If
                        serialNo = serialNo + 1
                        serialNoHold = Convert.ToString(row("WiringSystem"))

                        If systemType = SystemTypes.TouchScreen Or _
                           systemType = SystemTypes.StandardBacnet Then
                            ' For BMS layouts at most 12 wiring groups (No 0 to 11) share a BmsNo;
                            ' the 13th starts a new BmsNo at No 0 and restarts the indoor count
                            ' from this unit. DrawSystem's holdRowB countdown also uses 12.
                            If serialNo >= 12 Then
                                wiringNo = wiringNo + 1
                                serialNo = 0
                                rowCount = rowCount + 1
                                indoorNum = Convert.ToInt32(row("IndoorNum"))
                            End If
                        End If

                        Call SetControllerData(position, drawDataSet, centralController, onOffController, serialNo, serialNoHold)
                        cellPosition.Column = 0
                        cellPosition.Row = 0
                        row.Item("No") = serialNo
                        row.Item("Col") = cellPosition.Column
                        row.Item("Row") = position.MaxRow + cellPosition.Row
                        row.Item("BmsNo") = wiringNo
                        cellPosition.Column = cellPosition.Column + 1
                    End If
                End If
                ' Remembered so the next group close, or the final step after the loop, can set
                ' its EarthLine.
                holdRow = row
            Next


            ' Closes the last group. If there were no unit rows, holdRow stays Nothing, no earth
            ' line is set, and no controller rows exist, since SetControllerData is only called
            ' from inside the loop.
            If Not holdRow Is Nothing Then
                If cellPosition.Row = 0 Then
                    holdRow("EarthLine") = 1
                End If
            End If
            If cellPosition.Column = 0 Then
                position.MaxRow = position.MaxRow + cellPosition.Row
            Else
                position.MaxRow = position.MaxRow + cellPosition.Row + 1
            End If
            ' The rowCount extra rows are added after every Row value has been fixed, so they only
            ' enlarge the canvas height computed in Initialize and move no cell.
            position.MaxRow = position.MaxRow + rowCount
        End Sub

        ''' <summary>
        ''' Appends one row per central controller and then one per on/off controller for a wiring
        ''' group, each with the group's No and WiringSystem and the current wiringNo, filling cells
        ''' five per grid row from position.MaxRow, then moves MaxRow past them. For example, 3
        ''' central and 4 on/off fill row 0, cols 0-4, and row 1, cols 0-1, so MaxRow grows by 2;
        ''' with both counts at 0, nothing is added and MaxRow stays.
        ''' </summary>
        Private Sub SetControllerData(ByRef position As DesignPosition, ByRef data As DataSet, ByVal central As Integer, ByVal onoff As Integer, ByVal no As Integer, ByVal wiringSystem As String)
            Dim pos As New DesignPosition
            Dim dr As DataRow
            pos.Column = 0
            pos.Row = 0

            ' Controller images come from the equipment models fetched by these fixed indexes; the
            ' raster or metafile name is chosen by the current ImageFormat.
            Dim controllerModel As Midarel.Entity.ControllerModel = Equipment.GetControllerModel(2)

            If central > 0 Then
                For i As Integer = 0 To central - 1
                    dr = data.Tables("Total").NewRow
                    dr("No") = no
                    dr("WiringSystem") = wiringSystem
                    ' An empty Name keeps DrawUnit from drawing a caption for controllers.
                    dr("Name") = String.Empty
                    dr("ImageFile") = CStr(IIf(Me.ImageFormat = ImageFormat.Raster, _
                                          controllerModel.Image, _
                                          controllerModel.Metafile))
                    dr("Col") = pos.Column
                    dr("Row") = position.MaxRow + pos.Row
                    dr("EarthLine") = 0
                    dr("BmsNo") = wiringNo
                    data.Tables("Total").Rows.Add(dr)
                    pos.Column = pos.Column + 1
                    If pos.Column = 5 Then
                        pos.Row = pos.Row + 1
                        pos.Column = 0
                    End If
                Next
            End If

            ' pos is not reset, so the on/off controllers continue on the same grid right after
            ' the central ones.
            controllerModel = Equipment.GetControllerModel(3)
            If onoff > 0 Then
                For i As Integer = 0 To onoff - 1
                    dr = data.Tables("Total").NewRow
                    dr("No") = no
                    dr("WiringSystem") = wiringSystem
                    dr("Name") = String.Empty
                    dr("ImageFile") = CStr(IIf(Me.ImageFormat = ImageFormat.Raster, _
                                          controllerModel.Image, _
                                          controllerModel.Metafile))
                    dr("Col") = pos.Column
                    dr("Row") = position.MaxRow + pos.Row
                    dr("EarthLine") = 0
                    dr("BmsNo") = wiringNo
                    data.Tables("Total").Rows.Add(dr)
                    pos.Column = pos.Column + 1
                    If pos.Column = 5 Then
                        pos.Row = pos.Row + 1
                        pos.Column = 0
                    End If
                Next
            End If

            If pos.Column = 0 Then
                position.MaxRow = position.MaxRow + pos.Row
            Else
                position.MaxRow = position.MaxRow + pos.Row + 1
            End If
        End Sub

#End Region

#Region "システム描画"

        ''' <summary>
        ''' PSシート部分(BMS装置～BMSサーバソフト)を描画します。
        ''' </summary>
        ''' <param name="position"></param>
        ''' <remarks></remarks>
        Private Sub DrawSystem(ByVal systemType As SystemTypes, ByVal position As DesignPosition, ByVal header As Integer, ByVal sqlDataRow As DataRow)
            ' Each call pauses the thread for at least 1 ms, as DrawUnit and DrawNetworkLine also
            ' do, so drawing time grows with the number of rows.
            Thread.Sleep(1)

            'システムなしなら処理を抜ける
            If systemType = SystemTypes.None Then Exit Sub

            ' Shapes are placed at fixed X offsets along the row: head at 50, trunk from 190 to
            ' 370, servers at 240 and 280, relay link from 370 to 550, relay image at 420; Y is
            ' row * 200 plus 40 for images or 66 for lines.
            Dim gridSize As Integer = WiringGridSize
            Dim unitImageSize As Integer = WiringLineSize
            Dim systemImageSize As Integer = CInt(gridSize / 2)

            Dim col As Integer
            Dim row As Integer
            Dim objectName As String
            Dim bms As BmsEntity
            Dim manager As BmsManager
            Dim fileName As String
            Dim pointLeft As Point
            Dim pointRight As Point
            Dim model As SystemModel

            col = position.Column
            row = position.Row

            manager = New BmsManager
            bms = manager.GetBmsEntity(systemType)


            ' Header 1 draws the diagram's head once, at the first row: a touch screen controller
            ' image, or, for StandardBacnet and LonWorks, a labelled box at a fixed (50, 40)
            ' whatever the row, then a line from x 50 to 190 at row * 200 + 66.
            If header = 1 Then
                'インタフェースを取得
                objectName = String.Format("A{0}:{1}", col, row)
                Dim str As String
                Select Case systemType
                    Case Midarel.SystemTypes.TouchScreen
                        model = Equipment.GetSystemModel(systemType, 0)
                        '配線図
                        fileName = IO.Path.Combine(ImageDirectory, model.Image)
                        Using reader As ImageReader = New ImageReader(fileName)
                            Dim bitmap As Image
                            bitmap = reader.ReadImage
                            Dim r0 As Rectangle = New Rectangle
                            r0.X = 50
                            r0.Y = row * gridSize + 40
                            r0.Width = bitmap.Width
                            r0.Height = bitmap.Height
                            Call DrawUnitImage(bitmap, objectName, r0)
                            Dim imagePoint As Point = New Point
                            imagePoint.X = r0.X
                            imagePoint.Y = r0.Y - unitImageSize * 2
                            str = "Touch Screen Controller"
                            Call DrawText(objectName,
                                            str,
                                            imagePoint.X, imagePoint.Y,
                                            7.5F, True, False)
                        End Using
                    Case Midarel.SystemTypes.StandardBacnet, Midarel.SystemTypes.LonWorks

                        '装置の取得
                        str = String.Empty
                        If systemType = Midarel.SystemTypes.StandardBacnet Then
                            str = "BACnet System%CR%Local Supply"
                        Else
                            str = "LONWorks System%CR%Local Supply"
                        End If

                        ' %CR% is a placeholder replaced by a line break, which gives the box a
                        ' two-line label.
                        str = str.Replace("%CR%", vbCrLf)

                        Dim r0 As Rectangle
                        r0 = New Rectangle
                        r0.X = 50
                        r0.Y = 40
                        r0.Width = 120
                        r0.Height = 80
                        Call DesignDraw.ObjectAdd(objectName, DesignDraw.ObjectTypes.Rectangle, r0.X, r0.Y, r0.Width, r0.Height)
                        Call DrawText(objectName, str, r0.X, r0.Y, 7.5F, True, True)
                End Select
                'コントローラから装置までを接続線
                pointLeft = New Point(50, row * gridSize + 66)
                pointRight = New Point(190, row * gridSize + 66)
                Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                          pointLeft.X, pointLeft.Y, _
                                          pointRight.X, pointRight.Y)
                DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                DesignDraw.ObjectLineWidth = 1.0F
                DesignDraw.ObjectMostBack()

                If systemType = SystemTypes.TouchScreen Then
                    Dim lineText As String = "Ethernet"
                    Dim Point As Point = New Point
                    Point.X = 140
                    Point.Y = pointLeft.Y - unitImageSize * 2
                    Call DrawText(objectName,
                                    lineText,
                                    Point.X, Point.Y,
                                    7.5F, True, False)
                End If


                ' Header 1 resets all three holdRow fields, so no vertical link reaches back to
                ' anything drawn earlier and the countdown below starts a new trunk.
                holdRowA = -1
                holdRowB = -1
                holdRowC = -1
            End If

            ' Header 2 (a new BmsNo) resets holdRowA and holdRowB but keeps holdRowC, so
            ' StandardBacnet servers of successive BMS groups are still joined by the vertical
            ' line at x 190.
            If header = 2 Then
                holdRowA = -1
                holdRowB = -1
            End If

            '2回目以降のPS
            Select Case systemType
                Case Midarel.SystemTypes.TouchScreen
                    ' From -1 the countdown drops to -2, so the call right after header 1 or 2
                    ' always starts a trunk; after the reset to 12, the twelfth call that follows
                    ' starts the next one. Setting holdRowA to -1 keeps the relay link below from
                    ' joining an interface on the previous trunk.
                    holdRowB += -1
                    If holdRowB <= 0 Then
                        holdRowB = 12
                        holdRowA = -1
                        'コントローラから装置までを接続線
                        pointLeft = New Point(190, row * gridSize + 66)
                        pointRight = New Point(370, row * gridSize + 66)
                        Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                                  pointLeft.X, pointLeft.Y, _
                                                  pointRight.X, pointRight.Y)
                        DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                        DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                        DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                        DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                        DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                        DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                        DesignDraw.ObjectLineWidth = 1.0F
                    End If

                ' StandardBacnet trunks also get an intelligent server image at x 240 and a server
                ' software image at x 280, 40 px lower, with its caption 25 px below the image.
                Case Midarel.SystemTypes.StandardBacnet
                    holdRowB += -1
                    If holdRowB <= 0 Then
                        holdRowB = 12
                        holdRowA = -1
                        'コントローラから装置までを接続線
                        pointLeft = New Point(190, row * gridSize + 66)
                        pointRight = New Point(370, row * gridSize + 66)
                        Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                                  pointLeft.X, pointLeft.Y, _
                                                  pointRight.X, pointRight.Y)
                        DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                        DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                        DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                        DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                        DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                        DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                        DesignDraw.ObjectLineWidth = 1.0F

                        'ＰＢ
                        objectName = "B" & col & ":" & row

                        model = Equipment.GetSystemModel(systemType, 1)
                        fileName = IO.Path.Combine(ImageDirectory, model.Image)
                        Using reader As ImageReader = New ImageReader(fileName)
                            Dim bitmap As Image
                            bitmap = reader.ReadImage
                            Dim r0 As Rectangle = New Rectangle
                            r0.X = 240
                            r0.Y = row * gridSize + 40
                            r0.Width = bitmap.Width
                            r0.Height = bitmap.Height
                            Call DrawUnitImage(bitmap, objectName, r0)
                            Dim str As String = "Intelligent Server"
                            Dim imagePoint As Point = New Point
                            imagePoint.X = r0.X
                            imagePoint.Y = r0.Y - unitImageSize * 2
                            Call DrawText(objectName,
                                          str,
                                          imagePoint.X, imagePoint.Y,
                                          7.5F, True, False)
                        End Using
                        '前に一個以上書いたらそこから引く
                        If (holdRowC <> -1) Then
                            ' r0 serves only as four coordinates here: X and Y are the start and
                            ' Width and Height the end, giving a vertical line at x 190 from the
                            ' previous server row to this one. For example, holdRowC 0 and row 3
                            ' run from (190, 66) to (190, 666).
                            Dim r0 As Rectangle
                            r0 = New Rectangle
                            r0.X = 190
                            r0.Y = holdRowC * gridSize + 66
                            r0.Width = 190
                            r0.Height = row * gridSize + 66
                            Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                                      r0.X, r0.Y, _
                                                      r0.Width, r0.Height)
                            DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                            DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                            DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                            DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                            DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                            DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                            DesignDraw.ObjectLineWidth = 1.0F
                        End If
                        holdRowC = row


                        'PS
                        objectName = "C" & col & ":" & row
                        model = Equipment.GetSystemModel(systemType, 0)
                        fileName = IO.Path.Combine(ImageDirectory, model.Image)
                        Using reader As ImageReader = New ImageReader(fileName)
                            Dim bitmap As Image
                            bitmap = reader.ReadImage
                            Dim r0 As Rectangle = New Rectangle
                            r0.X = 280
                            r0.Y = row * gridSize + 80
                            r0.Width = bitmap.Width
                            r0.Height = bitmap.Height
                            Call DrawUnitImage(bitmap, objectName, r0)
                            Dim imagePoint As Point = New Point
                            imagePoint.X = r0.X
                            imagePoint.Y = r0.Y + r0.Height + unitImageSize * 5
                            Dim str As String = String.Empty
                            Select Case systemType
                                Case Midarel.SystemTypes.TouchScreen
                                    str = "Intelligent Server Software"
                                Case Midarel.SystemTypes.StandardBacnet
                                    str = "BACnet Server Software"
                            End Select
                            Call DrawText(objectName, _
                                            str, _
                                            imagePoint.X, imagePoint.Y, _
                                            7.5F, True, False)
                        End Using
                    End If

                ' LonWorks never decrements holdRowB, so only the first call after header 1 draws
                ' a trunk; holdRowA is never cleared here, so every later interface links to the
                ' one before it.
                Case Midarel.SystemTypes.LonWorks
                    If holdRowB <= 0 Then
                        holdRowB = 12
                        'コントローラから装置までを接続線
                        pointLeft = New Point(190, row * gridSize + 66)
                        pointRight = New Point(370, row * gridSize + 66)
                        Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                                  pointLeft.X, pointLeft.Y, _
                                                  pointRight.X, pointRight.Y)
                        DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                        DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                        DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                        DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                        DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                        DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                        DesignDraw.ObjectLineWidth = 1.0F
                    End If

            End Select

            ' Every call with a system type other than None draws this row's line from x 370 to
            ' 550, whatever the header.
            Dim Start As Point = New Point(370, row * gridSize + 66)
            Dim [End] As Point = New Point(550, row * gridSize + 66)
            Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                      Start.X, Start.Y, _
                                      [End].X, [End].Y)
            DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
            DesignDraw.ObjectFillColor = Color.FromArgb(-1)
            DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
            DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
            DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
            DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
            DesignDraw.ObjectLineWidth = 1.0F

            ' When a previous interface exists on the same trunk, a vertical line at x 370 joins
            ' its row to this one, with two short slash marks and the bus label at the midpoint.
            ' For example, holdRowA 0 and row 2 give a line from y 66 to 466, midpoint 266, marks
            ' from (365, 261) to (370, 271) and from (370, 261) to (375, 271), and the label at
            ' (380, 266).
            If (holdRowA <> -1) Then
                '一個前のインタフェースから引く
                Dim MediumStart As Point = New Point(370, holdRowA * gridSize + 66)
                Dim MediumEnd As Point = New Point(370, row * gridSize + 66)
                Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                          MediumStart.X, MediumStart.Y, _
                                          MediumEnd.X, MediumEnd.Y)
                DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                DesignDraw.ObjectLineColor = Color.FromArgb(-1109115)
                DesignDraw.ObjectLineWidth = 1.0F

                'タポ
                MediumStart = New Point(370 - WiringLineSize, Convert.ToInt32((holdRowA * gridSize + 66 + row * gridSize + 66) / 2 - WiringLineSize))
                MediumEnd = New Point(370, Convert.ToInt32((holdRowA * gridSize + 66 + row * gridSize + 66) / 2 + WiringLineSize))
                Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                          MediumStart.X, MediumStart.Y, _
                                          MediumEnd.X, MediumEnd.Y)
                DesignDraw.ObjectAngle = 63.434948F
                DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                DesignDraw.ObjectLineColor = Color.FromArgb(-16777216)
                DesignDraw.ObjectLineWidth = 0.1F
                MediumStart = New Point(370, Convert.ToInt32((holdRowA * gridSize + 66 + row * gridSize + 66) / 2 - WiringLineSize))
                MediumEnd = New Point(370 + WiringLineSize, Convert.ToInt32((holdRowA * gridSize + 66 + row * gridSize + 66) / 2 + WiringLineSize))
                Call DesignDraw.ObjectAdd(String.Empty, DesignDraw.ObjectTypes.Line, _
                                          MediumStart.X, MediumStart.Y, _
                                          MediumEnd.X, MediumEnd.Y)
                DesignDraw.ObjectAngle = 63.434948F
                DesignDraw.ObjectFillStyle = DesignDraw.ObjectFillStyles.Solid
                DesignDraw.ObjectFillColor = Color.FromArgb(-1)
                DesignDraw.ObjectBackStyle = DesignDraw.ObjectBackStyles.Transparent
                DesignDraw.ObjectBackColor = Color.FromArgb(-8355712)
                DesignDraw.ObjectLineStyle = DesignDraw.ObjectLineStyles.Solid
                DesignDraw.ObjectLineColor = Color.FromArgb(-16777216)
                DesignDraw.ObjectLineWidth = 0.1F

                Dim str As String = String.Empty
                Select Case systemType
                    Case Midarel.SystemTypes.TouchScreen, Midarel.SystemTypes.StandardBacnet
                        str = "RS-485"
                    Case Midarel.SystemTypes.LonWorks
                        str = "LONWorks"
                End Select

                Dim point As Point
                point = New Point
                point.X = 380
                point.Y = Convert.ToInt32(((holdRowA * gridSize + 66 + row * gridSize + 66) / 2))
                Call DrawText(String.Empty,
                                str,
                                point.X, point.Y,
                                7.5F, False, False)
            End If
            ' Recorded after the link, so the next call on the same trunk joins to this row.
            holdRowA = row

            '配線図(装置)
            objectName = "D" & col & ":" & row
            ' The relay interface image goes at (420, row * 200 + 40), with its caption 25 px
            ' below it.
            model = Equipment.GetSystemModel(systemType, 2)
            fileName = IO.Path.Combine(ImageDirectory, model.Image)
            Using reader As ImageReader = New ImageReader(fileName)
                Dim bitmap As Image
                bitmap = reader.ReadImage
                Dim r0 As Rectangle = New Rectangle
                r0.X = 420
                r0.Y = row * gridSize + 40
                r0.Width = bitmap.Width
                r0.Height = bitmap.Height
                Call DrawUnitImage(bitmap, objectName, r0)
                Dim str As String = String.Empty
                Dim point As Point
                Select Case systemType
                    Case Midarel.SystemTypes.TouchScreen, Midarel.SystemTypes.StandardBacnet

                        str = "TCS-Net Relay /I/F"
                    Case Midarel.SystemTypes.LonWorks
                        str = "LONWorks LN Interface"
                End Select

                point = New Point
                point.X = r0.X
                point.Y = r0.Y + r0.Height + unitImageSize * 5
                Call DrawText(objectName, _
                                str, _
                                point.X, point.Y, _
                                7.5F, True, False)
            End Using

        End Sub

#End Region

#Region "画像描画"

        ''' <summary>
        ''' 画像(コントローラ、室内機、外気処理、コネクタ)を描画します。
        ''' </summary>
        ''' <param name="sqlDataSet"></param>
        ''' <param name="sqlDataRow"></param>
        ''' <param name="position"></param>
        ''' <remarks></remarks>
        Private Sub DrawUnit(ByVal sqlDataSet As DataSet, ByVal sqlDataRow As DataRow, ByVal position As DesignPosition)
            Thread.Sleep(1)

            Dim gridSize As Integer = WiringGridSize
            Dim unitImageSize As Integer = WiringLineSize
            Dim systemImageSize As Integer = CInt(gridSize / 2)

            Dim col As Integer
            Dim row As Integer

            col = position.Column
            row = position.Row

            ' Units are named "col:row" by grid cell, unlike the letter-prefixed names in
            ' DrawSystem; col already includes the three-column BMS shift added by Draw.
            Dim objectName As String = col & ":" & row

            Dim fileName As String = IO.Path.Combine(ImageDirectory, _
                                                    Convert.ToString(sqlDataRow.Item("ImageFile")))
            Using reader As ImageReader = New ImageReader(fileName)
                Dim bitmap As Image
                bitmap = reader.ReadImage
                Dim r1 As Rectangle = New Rectangle
                ' Centres the image in a 200 px slot that starts at col * 150 + 100; for example
                ' col 2 and width 80 give 300 + 60 + 100 = 460. For odd widths CInt rounds the .5
                ' to the nearest even integer.
                r1.X = CInt(col * 150 + ((gridSize - bitmap.Width) / 2)) + systemImageSize
                r1.Y = row * gridSize + systemImageSize
                r1.Width = bitmap.Width
                r1.Height = bitmap.Height
                Call DrawUnitImage(bitmap, objectName, r1)

                'ユニット名
                Dim unitName As String

                unitName = Convert.ToString(sqlDataRow.Item("Name"))
                ' Controller rows have an empty Name and get no caption; other rows get a
                ' three-line caption 25 px below the image, left aligned, at 6 pt.
                If String.IsNullOrEmpty(unitName) = False Then
                    Dim str As String = "Unit Name   : %UNIT%%CR%Model Name  : %MODEL%%CR%Indoor Q'ty : %INDOOR%"
                    str = str.Replace("%UNIT%", Convert.ToString(sqlDataRow.Item("Name")))
                    str = str.Replace("%MODEL%", Convert.ToString(sqlDataRow.Item("Model")))
                    str = str.Replace("%INDOOR%", Convert.ToString(sqlDataRow.Item("Quantity")))
                    str = str.Replace("%CR%", vbCrLf)

                    Dim imagePoint As Point = New Point
                    imagePoint.X = r1.X
                    imagePoint.Y = r1.Y + r1.Height + unitImageSize * 5
                    Call DrawText(objectName, _
                                    str, _
                                    imagePoint.X, imagePoint.Y, _
                                    6.0F, True, False, DesignDraw.ObjectHAlignments.Left)
                End If
            End Using
        End Sub

#End Region

#Region "接続線描画"

        ''' <summary>
        ''' 接続線
        ''' </summary>
        ''' <param name="drawing">線パターンの格納されたDrawingEntity</param>
        ''' <param name="enmLineType">描画する線のパターン</param>
        ''' <param name="position">描画基本位置</param>
        ''' <remarks></remarks>
        Private Sub DrawNetworkLine(ByVal drawing As Entity.DrawingEntity, ByVal _systemType As SystemTypes, ByVal enmLineType As LineType, ByVal position As DesignPosition)
            Thread.Sleep(1)

            'パラメータセット
            Dim collection As DesignCollection = Nothing
            ' Pattern keys are "0" for connect, "1" for earth, and "A" followed by Column + 1 for
            ' normal lines; & binds more loosely than +, so column 0 gives "A1" and column 4 gives
            ' "A5".
            Select Case enmLineType
                Case LineType.Connect
                    collection = drawing.GetNetworkCollection("0")
                Case LineType.Earth
                    collection = drawing.GetNetworkCollection("1")
                Case LineType.Normal
                    collection = drawing.GetNetworkCollection("A" & position.Column + 1)
            End Select
            ' An empty pattern set raises ApplicationException, which propagates out of Draw.
            If collection.Count <= 0 Then
                Throw New ApplicationException("Network Setting None.")
            End If

            ' Base point of the pattern: X is 50 without a BMS and 500 with one, Y is Row * 200,
            ' and earth patterns also move 150 px per column. For example, an earth line at Column
            ' 4, Row 2 with a BMS lands at (1100, 400). Normal patterns keep the base X and differ
            ' by column only through their key.
            Dim drawPoint As Point
            '描画基準位置
            Select Case _systemType
                Case SystemTypes.None
                    drawPoint.X = 50
                Case Else
                    drawPoint.X = 500
            End Select
            drawPoint.Y = position.Row * WiringGridSize

            If enmLineType = LineType.Earth Then
                drawPoint.X = drawPoint.X + position.Column * 150
            End If

            ' Each pattern entry becomes an ObjectProperty keyed by its index 0, 1, 2 and so on;
            ' Name, Text and FontName are copied only when non-empty, and the colours are HTML
            ' colour strings parsed with ColorTranslator.FromHtml.
            Dim wirings As Hashtable = New Hashtable
            For Each designData As Entity.DesignEntity In collection
                Dim objectProperty As ObjectProperty = New ObjectProperty

                If String.IsNullOrEmpty(designData.Name) = False Then
                    objectProperty.Name = designData.Name
                End If

                objectProperty.Type = designData.Type
                objectProperty.Top = designData.Top
                objectProperty.Left = designData.Left
                objectProperty.Right = designData.Right
                objectProperty.Bottom = designData.Bottom
                objectProperty.Rotation = designData.Rotation
                objectProperty.Layer = designData.Layer
                objectProperty.FillStyle = designData.FillStyle
                objectProperty.FillColor = ColorTranslator.FromHtml(designData.FillColor)
                objectProperty.BackStyle = designData.BackStyle
                objectProperty.LineStyle = designData.LineStyle
                objectProperty.LineColor = ColorTranslator.FromHtml(designData.LineColor)
                objectProperty.TextColor = ColorTranslator.FromHtml(designData.TextColor)
                objectProperty.LineWidth = designData.LineWidth

                If String.IsNullOrEmpty(designData.Text) = False Then
                    objectProperty.Text = designData.Text
                End If

                objectProperty.TextHAlign = designData.TextHAlign
                objectProperty.TextVAlign = designData.TextVAlign
                objectProperty.TextStyle = designData.TextStyle

                If String.IsNullOrEmpty(designData.FontName) = False Then
                    objectProperty.FontName = designData.FontName
                End If

                objectProperty.FontSize = designData.FontSize

                wirings.Add(wirings.Count, objectProperty)
            Next

            ' The whole pattern goes to DesignDraw in one call, and ObjectMove is then called with
            ' the base point computed above.
            Call DesignDraw.SetObjectParameter(wirings)
            DesignDraw.ObjectMove(drawPoint.X, drawPoint.Y)
        End Sub

        ''' <summary>
        ''' ObjectMove(60, 100) runs before FrameGraphics.Draw, so it acts on the shapes already on
        ''' the canvas, not on anything FrameGraphics adds to the same canvas.
        ''' </summary>
        Private Sub DrawFrame()
            Call DesignDraw.ObjectSelectAll(True)
            Call DesignDraw.ObjectMove(60, 100)

            Dim graphics As FrameGraphics = New FrameGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
            Call graphics.Draw()
        End Sub

#End Region

#End Region

    End Class

End Namespace
