' Builds a one-page PDF table with one row per configured outdoor unit and one column per visible
' body design. DrawList runs a fixed pipeline: header columns, data cells, horizontal and vertical
' positions, mergeable headers, unit suffixes on headers, header merging, a page margin, then
' drawing and borders. Positions must exist before headers are merged, and the margin is applied
' last so every finished design, merged headers included, is shifted exactly once. Each cell's
' text is chosen by the "!"-prefixed name of its body design, with the row number for "!No".
Namespace Graphics
Public Class OutdoorListGraphics
    Inherits AbstractListGraphics

    Protected Overrides ReadOnly Property HeaderDesignID As String
        Get
            Return "OutdoorListHeader"
        End Get
    End Property

    Protected Overrides ReadOnly Property BodyDesignID As String
        Get
            Return "OutdoorListBody"
        End Get
    End Property

    Protected Overrides ReadOnly Property MergeHeaderDesignID As String
        Get
            Return "OutdoorListMergeHeader"
        End Get
    End Property

    ''' <summary>
    ''' Column visibility for this table comes from the output options, separate from other lists'
    ''' visibility settings.
    ''' </summary>
    Protected Overrides ReadOnly Property VisibilityCollection As Midarel.Entity.ColumnVisibilityCollection
        Get
            Return Settings.OptionSetting.Output.OutdoorColumnVisibilities
        End Get
    End Property

    ''' <summary>
    ''' The whole list is drawn on a single page, however many outdoor units there are.
    ''' </summary>
    Protected Overrides ReadOnly Property PageCount As Integer
        Get
            Return 1
        End Get
    End Property

    Public Sub New(designDraw As UI.Forms.Control.Design.DesignDraw, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
        MyBase.New(designDraw, settings, equipment)
        ExportType = ExportType.Pdf
    End Sub

    Protected Overrides Sub DrawList(g As System.Drawing.Graphics)
        Dim columns As New TableColumnDesignCollection()
        CreateHeader(columns)
        CreateData(columns)
        SetPositionX(columns, g)
        SetPositionY(columns)
        AddMergableHeader(columns)
        SetHeaderText(columns)
        MergeColumnHeader(columns, g)
        SetPageOffset(columns)
        DrawDesign(columns.ToDesigns())
        DrawBorder(columns.ToDesigns())
    End Sub
    ''' <summary>
    ''' Only headers named for temperature, capacity or length get a unit appended, taken from the
    ''' current view options; every other header keeps its text unchanged.
    ''' </summary>
    Private Sub SetHeaderText(columns As TableColumnDesignCollection)
        For Each header As Entity.DesignEntity In columns.SelectMany(Function(c) c.Headers)
            Dim unit As [Enum]
            Select Case header.Name
            Case "!TemperatureHeader"
                unit = Settings.OptionSetting.View.TemperatureUnit
            Case "!CapacityHeader"
                unit = Settings.OptionSetting.View.CapacityUnit
            Case "!LengthHeader"
                unit = Settings.OptionSetting.View.LengthUnit
            Case Else
                Continue For
            End Select
            Dim helper As New Sheets.SheetHeaderHelper()
            header.Text = helper.GetTextWithUnit(header.Text, unit)
        Next
    End Sub
    ''' <summary>
    ''' Fills each column with one cell per outdoor unit, so all columns share the same row order
    ''' and count. For example, three outdoor settings and a "!No" design give the cells "1", "2"
    ''' and "3".
    ''' </summary>
    Private Sub CreateData(columns As TableColumnDesignCollection)
        ' The settings are copied into a new collection before sorting, so
        ' Settings.OutdoorSettings itself is not reordered.
        Dim outdoorSettings As New Midarel.Entity.OutdoorSettingCollection()
        outdoorSettings.AddRange(Settings.OutdoorSettings.ToArray())
        outdoorSettings.Sort()

        For Each design As Entity.DesignEntity In GetBodyDesigns()
            Dim layer As Integer = design.Layer
            ' A body design whose layer has no matching header column gets no cells at all.
            If Not columns.Exists(layer) Then
                Continue For
            End If

            Dim column As TableColumnDesign = columns.GetEntity(layer)
            For index As Integer = 0 To outdoorSettings.Count - 1
                ' A fresh OutdoorDetails is built for every design and row pair, so its derived
                ' values are computed once per column.
                Dim outdoorDetail As New Entity.OutdoorDetails(outdoorSettings(index), Settings, Equipment)
                ' Each cell is a clone of the body design, so it keeps the design's styling and
                ' layer while getting its own text and position.
                Dim data As Entity.DesignEntity = design.Clone()

                Select Case design.Name
                Case "!No"
                    data.Text = (index + 1).ToString()
                Case Else
                    data.Text = GetText(design.Name, outdoorDetail)
                End Select

                column.Datas.Add(data)
            Next

        Next
    End Sub
    ''' <summary>
    ''' Maps a design name to the text shown for one outdoor unit; an unrecognised name gives an
    ''' empty cell rather than an error.
    ''' </summary>
    Private Function GetText(textType As String, detail As Entity.OutdoorDetails) As String
        Dim text As String

        Select Case textType
        Case "!CapacityName"
            text = detail.CapacityName
        Case "!Name"
            text = detail.Name
        Case "!WiringSystem"
            text = detail.WiringSystem
        Case "!CapacitySize"
            text = detail.CapacitySize
        Case "!NominalCooling"
            ' "f2" formats with two decimals, for example 12.5 becomes "12.50".
            text = detail.CoolingCapacity.ToString("f2")
        Case "!CorrectedCooling"
            text = detail.ReviseCoolingCapacity.ToString("f2")
        Case "!NominalHeating"
            ' Heating values show "--" when the unit does not output heating, instead of a number.
            If detail.IsOutputHeating() Then
                text = detail.HeatingCapacity.ToString("f2")
            Else
                text = "--"
            End If
        Case "!IndoorRequiredCooling"
            ' Shows the revised total followed by the divided total in brackets, for example
            ' "12.50 (10.00)".
            text = String.Format("{0:f2} ({1:f2})", detail.ConnectedTotalReviseCoolingCapacity, detail.ConnectedTotalDivideCoolingCapacity)
        Case "!IndoorRequiredHeating"
            If detail.IsOutputHeating() Then
                text = String.Format("{0:f2} ({1:f2})", detail.ConnectedTotalReviseHeatingCapacity, detail.ConnectedTotalDivideHeatingCapacity)
            Else
                text = "--"
            End If

        Case "!CorrectedHeating"
            If detail.IsOutputHeating() Then
                text = detail.ReviseHeatingCapacity.ToString("f2")
            Else
                text = "--"
            End If

        Case "!IndoorReviseSize"
            text = detail.IndoorReviseSize
        Case "!IndoorQuantity"
            text = detail.ConnectedIndoorNo.Count.ToString()
        Case "!ConnectedRatePercent"
            text = detail.ConnectedRatePercent
        Case "!MaxSelectionRatePercent"
            text = detail.MaxSelectionRatePercent
        Case "!MaxSelection"
            text = detail.MaxSelection.ToString()
        Case "!OutdoorUnitPosition"
            ' Position codes 1, 2 and 3 map to the upper, centre and lower strings; any other code
            ' leaves the cell empty.
            Select Case detail.OutdoorUnitPosition
            Case 1
                text = OptionStrings.PositionUpper
            Case 2
                text = OptionStrings.PositionCenter
            Case 3
                text = OptionStrings.PositionLower
            Case Else
                text = ""
            End Select
        Case "!PowerSupply"
            ' The power supply text is looked up from the equipment data by the unit's capacity.
            Dim supplyEntity As New St.Entity.EquipmentPowerSupply(Equipment)
            text = supplyEntity.GetOutdoorPowerSupply(detail.Capacity)
        Case "!MinimumCircuit"
            text = detail.MinimumCircuitBreakdown
        Case "!OvercurrentProtection"
            text = detail.OvercurrentProtectionBreakdown
        Case "!MainLength"
            text = detail.ActualPipeLength.ToString()
        Case "!TShapeLA"
            text = detail.TShapeLA.Actual.ToString()
        Case "!TShapeLB"
            text = detail.TShapeLB.Actual.ToString()
        Case "!OutdoorLa"
            text = detail.OutdoorLa.Actual.ToString()
        Case "!OutdoorLb"
            text = detail.OutdoorLb.Actual.ToString()
        Case "!OutdoorLc"
            text = detail.OutdoorLc.Actual.ToString()
        Case "!OutdoorLd"
            text = detail.OutdoorLd.Actual.ToString()
        Case "!HightAB"
            text = detail.HightAB.ToString()
        Case "!HightAC"
            text = detail.HightAC.ToString()
        Case "!HightAD"
            text = detail.HightAD.ToString()
        Case Else
            text = ""
        End Select

        Return text
    End Function


    ''' <summary>
    ''' Shifts every cell and header by a fixed margin of 26 across and 40 down; a cell at Left 0,
    ''' Top 0 ends at 26, 40.
    ''' </summary>
    Private Sub SetPageOffset(columns As TableColumnDesignCollection)
        Dim pageSize As Size = GetPageSize()

        For Each design As Entity.DesignEntity In columns.ToDesigns()
            design.Left += 26
            design.Right += 26
            design.Top += 40
            design.Bottom += 40
        Next

    End Sub

End Class
End Namespace
