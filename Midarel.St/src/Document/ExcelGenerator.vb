' Builds a multi-sheet workbook for one air-conditioning project: an equipment total with manual
' hyperlinks, a per-system pipe list, indoor and outdoor unit tables and, for Excel exports only,
' a network drawing and one piping-and-wiring sheet per outdoor unit. Generate is the entry point.
' It prepares a draw object for every outdoor setting and loads the cell layout into _layouts,
' then ExportXls writes each sheet through an IExcelManager and saves. Each table writer selects
' its sheet by index, fills rows downward, rewrites header cells with unit text, borders the
' filled range and appends footer notes below it. _designManager and _layouts are only set in
' Generate, so no export step can run before it.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Excel
Imports Midarel.St.Controller
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.Sheets
Imports Midarel.Entity
Imports Midarel.St.UI.Forms.Control.Design
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Collections

Namespace Document
    Public Class ExcelGenerator
        Inherits AbstractGenerator

#Region "Index Constants"

        ''' <summary>
        ''' Fixed sheet positions in the layout the solver creates. Removing a sheet shifts the
        ''' sheets after it, so these indexes hold only until the first removal.
        ''' </summary>
        Private Const SheetTotalIndex As Integer = 0
        Private Const SheetPriceIndex As Integer = 1
        Private Const SheetListIndex As Integer = 2
        Private Const SheetIndoorIndex As Integer = 3
        Private Const SheetOutdoorIndex As Integer = 4
        Private Const SheetDesignIndex As Integer = 5
        Private Const SheetNetworkIndex As Integer = 6

#End Region
        ''' <summary>
        ''' Holds one draw object per outdoor unit number; created in Generate and read by
        ''' GetTotalData and ExportXlsDesign.
        ''' </summary>
        Private _designManager As Midarel.St.Graphics.DesignManager
        ''' <summary>
        ''' Cell layouts read from the CellFormat file, indexed by sheet; ExportXlsDesign looks up
        ''' the picture anchors and zoom here.
        ''' </summary>
        Private _layouts As SheetLayoutCollection

        ''' <summary>
        ''' Stores all inputs in the base generator; nothing is read until Generate runs.
        ''' </summary>
        Public Sub New(ByVal exportType As ExportType, ByVal settings As Settings, ByVal equipment As EquipmentEntity, _
            ByVal designDraw As DesignDraw, ByVal project As ProjectEntity, ByVal messageManager As MessageManager)
            MyBase.New(exportType, settings, equipment, designDraw, project, messageManager)
        End Sub

#Region "Export XLS"

        ''' <summary>
        ''' Writes every sheet and saves to destination. The order matters: the design step adds one
        ''' sheet per outdoor unit and removes templates, so the version loop must run after it to
        ''' reach every final sheet.
        ''' </summary>
        Private Sub ExportXls(ByVal source As String, ByVal destination As String)
            Dim xls = New AdvantageExcelManager
            Dim layout = GetLayout()
            Dim solver = New ExcelLayoutSolver(xls, layout)
            solver.Create()
            ' A missing total collection aborts the whole export before any data is written.
            Dim total = GetTotalData()
            If total Is Nothing Then Throw New Exception
            ExportXlsTotal(xls, total)

            ExportXlsIndoor(xls)
            ExportXlsOutdoor(xls)

            'Excelの場合のみシート追加
            If Me.ExportType = ExportType.Excel Then
                ExportXlsDesign(xls)
            Else
                'シートを削除する。
                xls.Sheet = SheetDesignIndex
                ' Removing at the same index a second time takes out whichever sheet has moved
                ' into that slot after the first removal.
                xls.Remove()
                xls.Sheet = SheetDesignIndex
                xls.Remove()
            End If

            ExportXlsList(xls)

            '表示バージョンの設定
            For i = 0 To xls.MaxSheets - 1
                xls.Sheet = i
                ' Column 7, row 0 of every remaining sheet receives the running application
                ' version.
                xls.SetValue(7, 0, My.Application.Info.Version.ToString)
            Next

            ' Reselects the total sheet as the last step before saving.
            xls.Sheet = SheetTotalIndex

            xls.Save(destination)
        End Sub

        ''' <summary>
        ''' Collects the draw object of each outdoor setting, skipping units with none, and lets
        ''' TotalController count units from them. Generate creates any missing draw objects first,
        ''' so in normal flow none are skipped.
        ''' </summary>
        Private Function GetTotalData() As TotalCollection
            Dim controller = New TotalController(Me.Settings, Me.Equipment)
            Dim drawObjects = New List(Of Graphics.DrawLineageEntity)
            For Each outdoor As OutdoorSetting In Me.Settings.OutdoorSettings
                Dim drawObject = _designManager.GetDrawObject(outdoor.No)
                If drawObject Is Nothing = False Then drawObjects.Add(drawObject)

            Next
            Return controller.GetUnitList(drawObjects)
        End Function

        ''' <summary>
        ''' Writes the property name, then one row per sorted total entry from row index 4:
        ''' quantity, model and five manual hyperlinks. Manual(1) to Manual(5) go to columns 3 to 7.
        ''' </summary>
        Private Sub ExportXlsTotal(ByVal xls As IExcelManager, ByVal collection As TotalCollection)
            xls.Sheet = SheetTotalIndex
            xls.SetValue(SheetTotalPosition.ModelName, 1, Me.Settings.SystemSetting.PropertyName)
            Dim documentPath As String = String.Empty
            ' Manuals link into the project's document folder, or into the application's
            ' configured DocumentPath when no project is loaded.
            If Me.Project IsNot Nothing Then
                documentPath = Me.Project.DocumentsPath
            Else : documentPath = Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("DocumentPath"))
            End If
            documentPath = String.Format("file://{0}\", documentPath)
            Dim rowIndex = 4
            If collection.Count > 0 Then
                collection.Sort()
                For Each data In collection
                    xls.SetValue(SheetTotalPosition.Quantity, rowIndex, data.Quantity)
                    xls.SetValue(SheetTotalPosition.ModelName, rowIndex, data.ModelName)
                    xls.SetHyperlinks(SheetTotalPosition.InstallationManual, rowIndex, data.Manual(1), String.Format("{0}{1}", documentPath, data.Manual(1)))
                    xls.SetHyperlinks(SheetTotalPosition.OwnersManual, rowIndex, data.Manual(2), String.Format("{0}{1}", documentPath, data.Manual(2)))
                    xls.SetHyperlinks(SheetTotalPosition.DesignManual, rowIndex, data.Manual(3), String.Format("{0}{1}", documentPath, data.Manual(3)))
                    xls.SetHyperlinks(SheetTotalPosition.DataBook, rowIndex, data.Manual(4), String.Format("{0}{1}", documentPath, data.Manual(4)))
                    xls.SetHyperlinks(SheetTotalPosition.InstallationBook, rowIndex, data.Manual(5), String.Format("{0}{1}", documentPath, data.Manual(5)))
                    rowIndex += 1
                Next

                ' Borders are drawn only when at least one row was written; the footer is always
                ' written.
                SetBorder(xls, String.Format("B5:H{0}", rowIndex))
            End If

            SetFooter(xls, rowIndex)
        End Sub

#Region "Price"

        ''' <summary>
        ''' Fills the price sheet: each sorted model gets a running number, quantity and a unit
        ''' price looked up in the price file, in the language code from the stored defaults.
        ''' </summary>
        Private Sub ExportXlsPrice(ByVal xls As IExcelManager, ByVal collection As TotalCollection)
            Dim defManager As New DefaultManager
            Dim def = defManager.GetDefault
            Dim priceManager = New PriceManager
            Dim priceFilePath = Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("PriceFile"))
            priceManager.Read(priceFilePath)
            priceManager.LanguageCode = def.LanguageCode

            xls.Sheet = SheetPriceIndex
            xls.SetValue(SheetPricePosition.Quantity, 1, Me.Settings.SystemSetting.PropertyName)
            ' The subtotal header cell receives a pair of empty parentheses.
            xls.SetValue(SheetPricePosition.SubTotal, 2, String.Format("({0})", String.Empty))
            Dim rowIndex = 4

            If collection.Count > 0 Then
                collection.Sort()
                Dim count = 1
                For Each data In collection
                    xls.SetValue(SheetPricePosition.No, rowIndex, count)
                    xls.SetValue(SheetPricePosition.Model, rowIndex, data.ModelName)
                    xls.SetValue(SheetPricePosition.Quantity, rowIndex, data.Quantity)
                    xls.SetValue(SheetPricePosition.Unit, rowIndex, priceManager.GetPrice(data.ModelName))
                    ' The subtotal cell gets a formula instead of a value, multiplying the D and E
                    ' cells on the row numbered rowIndex; for rowIndex 4 this is =D4*E4.
                    xls.SetValue(SheetPricePosition.SubTotal, rowIndex, String.Format("=D{0}*E{0}", rowIndex))

                    count += 1
                    rowIndex += 1
                Next

                ' After the loop rowIndex is the row below the last item, so the totals go there
                ' and sum up to rowIndex - 1.
                xls.SetValue(SheetPricePosition.Quantity, rowIndex, String.Format("=SUM(D5:D{0})", rowIndex - 1))
                xls.SetValue(SheetPricePosition.SubTotal, rowIndex, String.Format("=SUM(F5:F{0})", rowIndex - 1))

                SetBorder(xls, String.Format("B5:F{0}", rowIndex))
            End If
            SetFooter(xls, rowIndex)
        End Sub

#End Region

#Region "List"

        ''' <summary>
        ''' Fills the system list: a header with the property name and design temperatures, one
        ''' diameter heading per pipe column, and one row per system from row index 5 with
        ''' quantities, additional refrigerant and pipe breakdowns.
        ''' </summary>
        Private Sub ExportXlsList(ByVal xls As IExcelManager)
            xls.Sheet = SheetListIndex
            xls.SetValue(SheetListPosition.OutdoorModel, 1, Me.Settings.SystemSetting.PropertyName)


            ' Column 11, row 1 shows the cooling and heating temperatures with the mark of the
            ' chosen temperature unit.
            xls.SetValue(11, 1, String.Format(OptionStrings.TemperatureFormat, _
                Me.Settings.SystemSetting.CoolingTemperature, Me.Settings.SystemSetting.HeatingTemperature, PhysicalUnitStrings.GetMark(Me.Settings.OptionSetting.View.TemperatureUnit)))
            ' One diameter in millimetres per pipe column; the array length (9) must equal the
            ' span Length64 to Length413 (8 to 16), or the index below goes out of range.
            Dim diameters() As Double = {6.4, 9.5, 12.7, 15.9, 19.1, 22.2, 28.6, 34.9, 41.3}
            For i As Integer = SheetListPosition.Length64 To SheetListPosition.Length413
                ' Column i maps to diameters(i - 8); column 10 (Length127) gives 12.7, shown as
                ' Φ12.7 in millimetre view.
                Dim entity = diameters(i - SheetListPosition.Length64)
                xls.SetValue(i, 4, String.Format("Φ{0}", GetPipeDisplayString(entity)))
            Next
            Dim count = 1
            Dim rowIndex = 5

            Dim totalController = New TotalController(Me.Settings, Me.Equipment)
            Dim collection = totalController.GetSystemList
            For Each entity In collection
                xls.SetValue(SheetListPosition.No, rowIndex, count)
                xls.SetValue(SheetListPosition.System, rowIndex, entity.WiringSystem)
                xls.SetValue(SheetListPosition.OutdoorModel, rowIndex, entity.CapacityName)
                xls.SetValue(SheetListPosition.CapacityRank, rowIndex, entity.HorsePower)
                xls.SetValue(SheetListPosition.OutdoorQuantity, rowIndex, entity.OutdoorQuantity)
                xls.SetValue(SheetListPosition.IndoorQuantity, rowIndex, entity.IndoorQuantity)
                xls.SetValue(SheetListPosition.AdditionalRefrigerant, rowIndex, entity.AdditionalRefrigerant)
                For i As Integer = SheetListPosition.Length64 To SheetListPosition.Length413
                    xls.SetValue(i, rowIndex, "0")
                Next
                ' Every pipe column ends up with either the system's breakdown for that diameter
                ' or the breakdown of TotalPipeEntity.Empty.
                For i As Integer = SheetListPosition.Length64 To SheetListPosition.Length413
                    Dim milimeter = diameters(i - SheetListPosition.Length64)
                    If entity.Pipes.Exists(milimeter) Then
                        xls.SetValue(i, rowIndex, entity.Pipes.Item(milimeter).Breakdown)
                    Else
                        xls.SetValue(i, rowIndex, TotalPipeEntity.Empty.Breakdown)
                    End If
                Next


                count += 1
                rowIndex += 1
            Next

            ' Header units are applied after the rows are written; the header cells lie above the
            ' data rows, so the order does not affect the data.
            SetListHeader(xls)

            SetBorder(xls, String.Format("B5:Q{0}", rowIndex))
            SetFooter(xls, rowIndex)
        End Sub

        ''' <summary>
        ''' Appends the chosen gravity unit to the refrigerant heading and the length unit to the
        ''' first pipe heading, both on row 3.
        ''' </summary>
        Private Sub SetListHeader(ByVal xls As IExcelManager)
            Dim view = Me.Settings.OptionSetting.View
            Dim columns = New GenericMultiMap(Of [Enum], Tuple(Of Integer, Integer))
            columns.Add(view.GravityUnit, CreateTuple(SheetListPosition.AdditionalRefrigerant, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetListPosition.Length64, 3))

            SetHeader(xls, columns)
        End Sub

#End Region

#Region "Indoor"

        ''' <summary>
        ''' Writes one row per indoor unit, sorted, from row index 5: identity, room, floor, its
        ''' outdoor unit's name, conditions, nominal, revised and required capacities, lengths,
        ''' height difference, fan speed and a mark for units with IsPmv set.
        ''' </summary>
        Private Sub ExportXlsIndoor(ByVal xls As IExcelManager)
            xls.Sheet = SheetIndoorIndex
            xls.SetValue(SheetIndoorPosition.IndoorUnit, 1, Me.Settings.SystemSetting.PropertyName)
            Dim queue = 1
            Dim rowIndex = 5
            Dim indoors = Me.Settings.ZoneSetting.GetIndoorList(True)
            indoors.Sort()
            For Each indoor In indoors
                Dim outdoor = Me.Settings.OutdoorSettings.GetOutdoorSetting(indoor.OutdoorUnitNo)
                ' Indoor units whose outdoor setting cannot be found are skipped without consuming
                ' a row or a number, so numbering stays continuous.
                If outdoor Is Nothing = True Then Continue For
                Dim detail = New IndoorDetails(indoor, Me.Settings, Me.Equipment)
                xls.SetValue(SheetIndoorPosition.No, rowIndex, queue)
                xls.SetValue(SheetIndoorPosition.Model, rowIndex, detail.ModelName)
                xls.SetValue(SheetIndoorPosition.IndoorUnit, rowIndex, detail.Name)
                xls.SetValue(SheetIndoorPosition.Room, rowIndex, detail.Room)
                xls.SetValue(SheetIndoorPosition.Floor, rowIndex, detail.Floor)
                xls.SetValue(SheetIndoorPosition.CDULine, rowIndex, outdoor.UnitName)
                xls.SetValue(SheetIndoorPosition.CapacityRank, rowIndex, detail.CapacityName)
                xls.SetValue(SheetIndoorPosition.CDB, rowIndex, detail.CoolingDry)
                xls.SetValue(SheetIndoorPosition.CWB, rowIndex, detail.CoolingWet)
                xls.SetValue(SheetIndoorPosition.HWB, rowIndex, detail.HeatingWet)
                xls.SetValue(SheetIndoorPosition.CoolingCapacity, rowIndex, detail.CoolingCapacity)
                ' Revised capacities are written as text with one decimal; 3.46 becomes "3.5".
                xls.SetValue(SheetIndoorPosition.ReviseCoolingCapacity, rowIndex, detail.ReviseCoolingCapacity.ToString("f1"))
                xls.SetValue(SheetIndoorPosition.RequiredCoolingCapacity, rowIndex, detail.RequiredCoolingCapacity)
                xls.SetValue(SheetIndoorPosition.SensibleCapacity, rowIndex, detail.SensibleCapacity)
                xls.SetValue(SheetIndoorPosition.ReviseSensibleCapacity, rowIndex, detail.ReviseSensibleCapacity.ToString("f1"))
                xls.SetValue(SheetIndoorPosition.RequiredSensibleCapacity, rowIndex, detail.RequiredSensibleCapacity)
                xls.SetValue(SheetIndoorPosition.HeatingCapacity, rowIndex, detail.HeatingCapacity)
                xls.SetValue(SheetIndoorPosition.ReviseHeatingCapacity, rowIndex, detail.ReviseHeatingCapacity.ToString("f1"))
                xls.SetValue(SheetIndoorPosition.RequiredHeatingCapacity, rowIndex, detail.RequiredHeatingCapacity)
                xls.SetValue(SheetIndoorPosition.OLength, rowIndex, detail.GetEquivalentLength)
                xls.SetValue(SheetIndoorPosition.BLength, rowIndex, detail.EquivalentPipeLength)
                xls.SetValue(SheetIndoorPosition.Height, rowIndex, detail.HeightDiff)
                Dim fanSpeed = String.Empty
                ' Fan speed 4, 3 and 2 map to high, mid and low; any other value leaves the cell
                ' empty.
                Select Case detail.FanSpeed
                    Case 4 : fanSpeed = OptionStrings.FanSpeedHigh
                    Case 3 : fanSpeed = OptionStrings.FanSpeedMid
                    Case 2 : fanSpeed = OptionStrings.FanSpeedLow
                End Select
                xls.SetValue(SheetIndoorPosition.FanSpeed, rowIndex, fanSpeed)
                xls.SetValue(SheetIndoorPosition.PMVKit, rowIndex, IIf(detail.IsPmv, "*", ""))
                queue += 1
                rowIndex += 1
            Next

            SetIndoorHeader(xls)

            ' The border runs from column B to Y, the 24 columns of SheetIndoorPosition, starting
            ' one row below where the list sheet's border starts.
            SetBorder(xls, String.Concat("B6:Y", rowIndex))
            SetFooter(xls, rowIndex)
        End Sub

        ''' <summary>
        ''' Length unit is applied twice, to the equivalent-length heading and to the height
        ''' heading, which the multimap allows under one key.
        ''' </summary>
        Private Sub SetIndoorHeader(ByVal xls As IExcelManager)
            Dim view = Me.Settings.OptionSetting.View
            Dim columns = New GenericMultiMap(Of [Enum], Tuple(Of Integer, Integer))
            columns.Add(view.TemperatureUnit, CreateTuple(SheetIndoorPosition.CDB, 3))
            columns.Add(view.CapacityUnit, CreateTuple(SheetIndoorPosition.CoolingCapacity, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetIndoorPosition.OLength, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetIndoorPosition.Height, 3))

            SetHeader(xls, columns)
        End Sub

#End Region

#Region "Outdoor"

        ''' <summary>
        ''' Writes one row per outdoor unit from row index 5: model, name, system, size, connected
        ''' indoor count, connection and maximum selection percentages, position, actual pipe
        ''' lengths and height differences.
        ''' </summary>
        Private Sub ExportXlsOutdoor(ByVal xls As IExcelManager)
            xls.Sheet = SheetOutdoorIndex
            xls.SetValue(SheetOutdoorPosition.Unit, 1, Me.Settings.SystemSetting.PropertyName)
            Dim queue = 1
            Dim rowIndex = 5
            Dim entities = New OutdoorSettingCollection
            ' Sorts a copy so the order of Settings.OutdoorSettings itself is left unchanged.
            entities.AddRange(Me.Settings.OutdoorSettings)
            entities.Sort()
            For Each outdoor In entities
                Dim detail = New OutdoorDetails(outdoor, Me.Settings, Me.Equipment)
                xls.SetValue(SheetOutdoorPosition.No, rowIndex, queue)
                xls.SetValue(SheetOutdoorPosition.Model, rowIndex, detail.CapacityName)
                xls.SetValue(SheetOutdoorPosition.Unit, rowIndex, detail.Name)
                xls.SetValue(SheetOutdoorPosition.System, rowIndex, detail.WiringSystem)
                xls.SetValue(SheetOutdoorPosition.Size, rowIndex, detail.CapacitySize)
                xls.SetValue(SheetOutdoorPosition.Count, rowIndex, detail.ConnectedIndoor.Count)
                xls.SetValue(SheetOutdoorPosition.Percent, rowIndex, detail.ConnectedRatePercent)
                xls.SetValue(SheetOutdoorPosition.MaxSelection, rowIndex, detail.MaxSelectionRatePercent)
                Dim value = 0
                ' Positions 1 to 3 select message ids 1300 to 1302; any other position looks up
                ' message 0.
                Select Case detail.OutdoorUnitPosition
                    Case 1
                        value = 1300
                    Case 2
                        value = 1301
                    Case 3
                        value = 1302
                End Select
                xls.SetValue(SheetOutdoorPosition.Position, rowIndex, MessageManager.GetMessage(value))
                xls.SetValue(SheetOutdoorPosition.MainLength, rowIndex, detail.ActualPipeLength)
                xls.SetValue(SheetOutdoorPosition.TShapeLA, rowIndex, detail.TShapeLA.Actual)
                xls.SetValue(SheetOutdoorPosition.TShapeLB, rowIndex, detail.TShapeLB.Actual)
                xls.SetValue(SheetOutdoorPosition.OutdoorLa, rowIndex, detail.OutdoorLa.Actual)
                xls.SetValue(SheetOutdoorPosition.OutdoorLb, rowIndex, detail.OutdoorLb.Actual)
                xls.SetValue(SheetOutdoorPosition.OutdoorLc, rowIndex, detail.OutdoorLc.Actual)
                xls.SetValue(SheetOutdoorPosition.OutdoorLd, rowIndex, detail.OutdoorLd.Actual)
                xls.SetValue(SheetOutdoorPosition.HightAB, rowIndex, detail.HightAB)
                xls.SetValue(SheetOutdoorPosition.HightAC, rowIndex, detail.HightAC)
                xls.SetValue(SheetOutdoorPosition.HightAD, rowIndex, detail.HightAD)
                queue += 1
                rowIndex += 1
            Next

            SetOutdoorHeader(xls)

            ' The border spans columns B to T, the 19 columns of SheetOutdoorPosition.
            SetBorder(xls, String.Concat("B6:T", rowIndex))
            SetFooter(xls, rowIndex)
        End Sub

        ''' <summary>
        ''' The multimap holds one capacity entry and four length entries, each pointing at a
        ''' heading cell on row 3.
        ''' </summary>
        Private Sub SetOutdoorHeader(ByVal xls As IExcelManager)
            Dim view = Me.Settings.OptionSetting.View
            Dim columns = New GenericMultiMap(Of [Enum], Tuple(Of Integer, Integer))
            columns.Add(view.CapacityUnit, CreateTuple(SheetOutdoorPosition.Size, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetOutdoorPosition.MainLength, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetOutdoorPosition.TShapeLA, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetOutdoorPosition.OutdoorLa, 3))
            columns.Add(view.LengthUnit, CreateTuple(SheetOutdoorPosition.HightAB, 3))

            SetHeader(xls, columns)
        End Sub

#End Region

#Region "Design"

        ''' <summary>
        ''' Draws the network picture onto its sheet, then for each sorted outdoor unit adds a sheet
        ''' copied from the design template and places its piping and wiring pictures there. The
        ''' template design sheet is removed at the end, so only the per-unit sheets remain.
        ''' </summary>
        Private Sub ExportXlsDesign(ByVal xls As IExcelManager)
            Dim unit = New UnitGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)

            'Network
            xls.Sheet = SheetNetworkIndex
            xls.SetValue(3, 1, Me.Settings.SystemSetting.PropertyName)
            ' The system drawing is produced as for PDF and without a frame, then both settings
            ' are restored so the piping and wiring drawings use the real export type with a
            ' frame.
            unit.ExportType = ExportType.Pdf
            unit.IsDrawFrame = False
            unit.DrawSystemObject()
            unit.ExportType = Me.ExportType
            unit.IsDrawFrame = True
            Dim layoutNw = _layouts(SheetNetworkIndex).Items.GetEntity("Network")

            Using image = DesignDraw.GetImage()
                ' The image is copied into a new Bitmap so the source can be disposed when the
                ' Using block ends.
                xls.SetPicture(layoutNw.FirstColumn, layoutNw.FirstRow, New Bitmap(image), layoutNw.Image.Zoom)
            End Using
            ' Without system-object output the network sheet, still selected, is removed; the
            ' design sheet index is unaffected because the network sheet comes after it.
            If Me.IsOutputSystemObject = False Then xls.Remove()

            'Piping
            Dim outdoors = New OutdoorSettingCollection
            outdoors.AddRange(Me.Settings.OutdoorSettings)
            outdoors.Sort()
            Dim layoutPipe = _layouts(SheetDesignIndex).Items.GetEntity("Piping")
            Dim layoutWiring = _layouts(SheetDesignIndex).Items.GetEntity("Wiring")

            Dim defeaultName = OptionStrings.DefaultOutdoorName
            For Each singleOutdoor In outdoors
                Dim outdoor = _designManager.GetDrawObject(singleOutdoor.No)
                Dim sheetName = singleOutdoor.UnitName

                ' Each unit without a name takes the next incremented default name, so two unnamed
                ' units get two different sheet names.
                If String.IsNullOrEmpty(sheetName) Then
                    defeaultName = StringUtils.IncrementString(defeaultName)
                    sheetName = defeaultName
                End If

                xls.Sheet = SheetDesignIndex
                xls.Add(sheetName)

                ' Copies cells 0 to 100 of the selected template sheet into the new sheet before
                ' it is selected and filled.
                xls.Copy(Convert.ToString(xls.Sheet), sheetName, 0, 0, 100, 100)
                xls.Sheet = sheetName
                xls.SetValue(3, 1, Me.Settings.SystemSetting.PropertyName)
                xls.SetValue(3, 2, singleOutdoor.UnitName)

                unit.DrawPipingObject(outdoor)

                ' The piping picture is assembled at the full design size from four quadrant
                ' images rather than taken in one call.
                Dim pipingBitmap As New Bitmap _
                    (Convert.ToInt32(Me.DesignDraw.DesignWidth), Convert.ToInt32(Me.DesignDraw.DesignHeight))

                ' CInt rounds halves to even, so a width of 1001 gives quadrants 500 wide and the
                ' last pixel column stays blank.
                Dim pipeWidth As Integer = CInt(pipingBitmap.Width / 2)
                Dim pipeHeight As Integer = CInt(pipingBitmap.Height / 2)

                For y As Integer = 0 To 1
                    For x As Integer = 0 To 1
                        Dim pipeRectangle = New Rectangle(pipeWidth * x, pipeHeight * y, pipeWidth, pipeHeight)

                        ' Each quadrant is rendered for its own rectangle and drawn at that
                        ' rectangle's offset in the assembled bitmap.
                        Using pipeImage = DesignDraw.GetImage(True, pipeRectangle)
                            Using graph = System.Drawing.Graphics.FromImage(pipingBitmap)
                                graph.DrawImage(pipeImage, pipeRectangle.X, pipeRectangle.Y)
                            End Using
                        End Using
                    Next
                Next

                xls.SetPicture(layoutPipe.FirstColumn, layoutPipe.FirstRow, pipingBitmap, layoutPipe.Image.Zoom)

                ' The wiring drawing replaces the piping drawing on the same surface, so it must
                ' come after the piping picture has been placed.
                unit.DrawWiringObject(outdoor)
                Using tmp = DesignDraw.GetImage()
                    xls.SetPicture(layoutWiring.FirstColumn, layoutWiring.FirstRow, New Bitmap(tmp), layoutWiring.Image.Zoom)
                End Using

            Next

            xls.Sheet = SheetDesignIndex
            xls.Remove()
        End Sub

#End Region

        ''' <summary>
        ''' For every unit key and every (column, row) pair stored under it, reads the current
        ''' header text, treating an empty cell as an empty string, and writes it back combined with
        ''' that unit by SheetHeaderHelper.
        ''' </summary>
        Private Sub SetHeader(ByVal xls As IExcelManager, ByVal columns As GenericMultiMap(Of [Enum], Tuple(Of Integer, Integer)))
            Dim func As Func(Of Integer, Integer, String) =
                Function(columnIndex As Integer, rowIndex As Integer)
                    Dim text = xls.GetValue(columnIndex, rowIndex)
                    Return If(text IsNot Nothing, text, String.Empty).ToString
                End Function

            Dim header As New SheetHeaderHelper
            For Each key In columns.Keys
                For Each pair In columns.Item(key)
                    xls.SetValue(pair.Item1, pair.Item2, header.GetTextWithUnit(func(pair.Item1, pair.Item2), key))
                Next

            Next
        End Sub

        ''' <summary>
        ''' Outer edges are medium except the top, which is double; all inner lines are thin.
        ''' </summary>
        Private Sub SetBorder(ByVal xls As IExcelManager, ByVal range As String)
            xls.SetBoderStyle(range, BorderLineIndex.EdgeLeft, BorderLineStyle.Medium, Color.Black)
            xls.SetBoderStyle(range, BorderLineIndex.EdgeTop, BorderLineStyle.Double, Color.Black)
            xls.SetBoderStyle(range, BorderLineIndex.EdgeBottom, BorderLineStyle.Medium, Color.Black)
            xls.SetBoderStyle(range, BorderLineIndex.EdgeRight, BorderLineStyle.Medium, Color.Black)
            xls.SetBoderStyle(range, BorderLineIndex.InsideVertical, BorderLineStyle.Thin, Color.Black)
            xls.SetBoderStyle(range, BorderLineIndex.InsideHorizontal, BorderLineStyle.Thin, Color.Black)
        End Sub

        ''' <summary>
        ''' Writes footer notes in column 1 starting two rows below row. Each enabled note takes one
        ''' row, then the four output messages follow after one blank row; with row 10 and three
        ''' notes, the notes land on 12 to 14 and the messages on 16 to 19.
        ''' </summary>
        Private Sub SetFooter(ByVal xls As IExcelManager, ByVal row As Integer)
            row = row + 2 'Spaceを入れてメッセージを開始する。
            If Me.Settings.OptionSetting.Specify.IsAllPipeRuleCheck = False Then
                xls.SetValue(1, row, OptionStrings.RuleCheckNote)
                row += 1
            End If
            If Me.Settings.OptionSetting.Specify.EquivalentFactorCheck = True Then
                xls.SetValue(1, row, String.Format(OptionStrings.FactorNote, Me.Settings.OptionSetting.Specify.EquivalentFactor))
                row += 1
            End If
            If Me.Settings.OptionSetting.Specify.OutdoorCorrectionIgnoreCheck = False Then
                xls.SetValue(1, row, OptionStrings.CapacityCorrectionNote)
                row += 1
            End If
            Dim isCapacity = False
            ' The divide-capacity note is added once if any outdoor unit fails
            ' CheckDivideCapacity; the loop stops at the first failure.
            For Each outdoor In Me.Settings.OutdoorSettings
                Dim detail = New OutdoorDetails(outdoor, Me.Settings, Me.Equipment)
                If detail.CheckDivideCapacity Then Continue For
                isCapacity = True
                Exit For
            Next
            If isCapacity Then
                xls.SetValue(1, row, OptionStrings.DivideCapacityNote)
                row += 1
            End If
            xls.SetValue(1, row + 1, OptionStrings.OutputMessage1)
            xls.SetValue(1, row + 2, OptionStrings.OutputMessage2)
            xls.SetValue(1, row + 3, OptionStrings.OutputMessage3)
            xls.SetValue(1, row + 4, OptionStrings.OutputMessage4)
        End Sub

        ''' <summary>
        ''' In inch view the millimetre value is formatted with the invariant culture, so the
        ''' decimal point is always a period before conversion; in millimetre view the current
        ''' culture's format is used.
        ''' </summary>
        Private Function GetPipeDisplayString(ByVal millimeter As Double) As String
            Dim manager = NotationManager.Instance
            If Me.Settings.OptionSetting.View.DiameterUnit = DiameterUnits.Inch Then
                Dim text = millimeter.ToString(CultureInfo.InvariantCulture)
                Return manager.GetIntiString(text)
            Else : Return millimeter.ToString()
            End If
        End Function

#End Region

        ''' <summary>
        ''' Reads sheet layouts from the same CellFormat file that Generate deserializes into
        ''' _layouts, here through ExcelLayoutManager.
        ''' </summary>
        Private Function GetLayout() As SheetLayoutCollection
            Dim layoutPath = Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("CellFormat"))
            Dim manager = New ExcelLayoutManager
            Dim layouts = manager.Read(layoutPath)

            Return layouts
        End Function

        ''' <summary>
        ''' Creates a draw object for each outdoor unit that lacks one, rebuilds its positions and
        ''' checks piping, optionally with pipe rules, then writes the workbook and raises the
        ''' generated notification. The draw objects must exist before ExportXls, which reads them
        ''' for totals and drawings.
        ''' </summary>
        Public Overrides Sub Generate(ByVal filePath As String)
            _designManager = New Midarel.St.Graphics.DesignManager(Me.Settings, Me.Equipment)
            Dim layoutPath = Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("CellFormat"))
            Dim serializer = New XmlFileSerializer(Of SheetLayoutCollection)
            _layouts = serializer.Deserialize(layoutPath)
            Dim controller = New PipeController(Me.Settings, Me.Equipment)
            For Each outdoor As OutdoorSetting In Me.Settings.OutdoorSettings
                If _designManager.GetDrawObject(outdoor.No) Is Nothing Then
                    _designManager.Create(outdoor.No)
                End If
                Dim drawObject = _designManager.GetDrawObject(outdoor.No)
                drawObject.RebuildPosition()
                controller.CheckInfo(drawObject, Me.Settings.OptionSetting.Specify.PipingRuleCheck)
            Next

            Dim xlsTemplate = Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("XLSTemplate"))

            ExportXls(xlsTemplate, filePath)
            OnGenerated(filePath)
        End Sub

        ''' <summary>
        ''' The first item is the column index and the second the row index, matching SetValue's
        ''' argument order.
        ''' </summary>
        Private Function CreateTuple(ByVal columnIndex As Integer, ByVal rowIndex As Integer) _
                            As Tuple(Of Integer, Integer)
            Return Tuple.Create(columnIndex, rowIndex)
        End Function

        ''' <summary>
        ''' Column indexes on the total sheet; the border B to H covers exactly these seven columns.
        ''' </summary>
        Private Enum SheetTotalPosition
            Quantity = 1
            ModelName = 2
            InstallationManual = 3
            OwnersManual = 4
            DesignManual = 5
            DataBook = 6
            InstallationBook = 7
        End Enum

        Private Enum SheetOutdoorPosition
            No = 1
            Model = 2
            Unit = 3
            System = 4
            Size = 5
            Count = 6
            Percent = 7
            MaxSelection = 8
            Position = 9
            MainLength = 10
            TShapeLA = 11
            TShapeLB = 12
            OutdoorLa = 13
            OutdoorLb = 14
            OutdoorLc = 15
            OutdoorLd = 16
            HightAB = 17
            HightAC = 18
            HightAD = 19
        End Enum

        Private Enum SheetIndoorPosition
            No = 1
            Model = 2
            IndoorUnit = 3
            Room = 4
            Floor = 5
            CDULine = 6
            CapacityRank = 7
            CDB = 8
            CWB = 9
            HWB = 10
            CoolingCapacity = 11
            ReviseCoolingCapacity = 12
            RequiredCoolingCapacity = 13
            SensibleCapacity = 14
            ReviseSensibleCapacity = 15
            RequiredSensibleCapacity = 16
            HeatingCapacity = 17
            ReviseHeatingCapacity = 18
            RequiredHeatingCapacity = 19
            OLength = 20
            BLength = 21
            Height = 22
            FanSpeed = 23
            PMVKit = 24
        End Enum

        ''' <summary>
        ''' Column indexes on the list sheet; Length64 to Length413 must stay contiguous and in step
        ''' with the diameters array in ExportXlsList.
        ''' </summary>
        Private Enum SheetListPosition
            No = 1
            System = 2
            OutdoorModel = 3
            CapacityRank = 4
            OutdoorQuantity = 5
            IndoorQuantity = 6
            AdditionalRefrigerant = 7
            Length64 = 8
            Length95 = 9
            Length127 = 10
            Length159 = 11
            Length191 = 12
            Length222 = 13
            Length286 = 14
            Length349 = 15
            Length413 = 16
        End Enum

        ''' <summary>
        ''' Column indexes on the price sheet; Quantity and Unit are the D and E columns the
        ''' subtotal formula multiplies.
        ''' </summary>
        Private Enum SheetPricePosition
            No = 1
            Model = 2
            Quantity = 3
            Unit = 4
            SubTotal = 5
        End Enum

    End Class
End Namespace
