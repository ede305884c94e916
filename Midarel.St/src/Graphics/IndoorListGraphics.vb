' Draws the indoor-unit list table onto a Graphics surface, one page per 40 indoor units gathered
' from every outdoor setting's connected indoor units. The overridden DrawList collects
' IndoorDetails through OutdoorDetails, splits them into chunks, and hands each chunk to the
' private overload. That overload builds a fresh column collection, fills the cells, lays out and
' labels the headers, shifts everything onto its page and draws it. _editPage is the shared state:
' it advances once per chunk and drives both the running row number and the vertical page offset,
' so chunks must be drawn in order.
Imports VALRIVIA.Framework.Util
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Extensions
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics

    ''' <summary>
    ''' 室内機リスト図のクラス
    ''' </summary>
    Public Class IndoorListGraphics : Inherits AbstractListGraphics

#Region "Field"
        ''' <summary>
        ''' RemoveHeatingColumn drops any column that has a header whose Name equals this value
        ''' exactly.
        ''' </summary>
        Private Const HeatingDataName As String = "Heating"

        ''' <summary>
        ''' Rows per page; used for chunking, for PageCount and for the running row number in
        ''' CreateData.
        ''' </summary>
        Private Const MaxIndoorRow As Integer = 40
        ''' <summary>
        ''' Zero-based index of the page being drawn; CreateData uses it to number rows and
        ''' SetPageOffset to shift the page down.
        ''' </summary>
        Private _editPage As Integer = 0
#End Region

#Region "Property"
        Protected Overrides ReadOnly Property HeaderDesignID As String
            Get
                Return "IndoorListHeader"
            End Get
        End Property

        Protected Overrides ReadOnly Property BodyDesignID As String
            Get
                Return "IndoorListBody"
            End Get
        End Property

        Protected Overrides ReadOnly Property MergeHeaderDesignID As String
            Get
                Return "IndoorListMergeHeader"
            End Get
        End Property


        Protected Overrides ReadOnly Property VisibilityCollection As Midarel.Entity.ColumnVisibilityCollection
            Get
                Return Settings.OptionSetting.Output.IndoorColumnVisibilities
            End Get
        End Property

        ''' <summary>
        ''' Sums the connected indoor units of all outdoor settings and divides by 40, e.g. 85 units
        ''' give 2.125, which RoundUp with zero digits turns into a page count.
        ''' </summary>
        Protected Overrides ReadOnly Property PageCount As Integer
            Get
                Return Convert.ToInt32(NumberUtils.RoundUp(
                    Settings.OutdoorSettings.Select(Function(o) o.ConnectedIndoor.Count).Sum / MaxIndoorRow, 0))
            End Get
        End Property


#End Region

#Region "Coinstructor"

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="designDraw"></param>
        ''' <param name="settings"></param>
        ''' <param name="equipment"></param>
        ''' <remarks></remarks>
        Public Sub New(
            designDraw As DesignDraw,
            settings As Midarel.Entity.Settings,
            equipment As Midarel.Entity.EquipmentEntity)

            MyBase.New(designDraw, settings, equipment)
            '暫定
            ExportType = ExportType.Pdf
        End Sub
#End Region

#Region "Method(Protected)"

        Protected Overrides Sub DrawList(ByVal g As Drawing.Graphics)
            ' Units keep outdoor-setting order, then connection order, and are cut into 40-unit
            ' chunks, e.g. 85 units give chunks of 40, 40 and 5.
            Dim indoors = Settings.OutdoorSettings _
                .Select(Function(o) New OutdoorDetails(o, Settings, Equipment)) _
                .SelectMany(Function(o) o.ConnectedIndoorDetails) _
                .ChunkBySize(MaxIndoorRow)

            For Each indoor In indoors

                ' The argument is a chunk of IndoorDetails, so the private overload is called, not
                ' this method again.
                DrawList(indoor, g)

                ' Incremented after drawing, so the first chunk is page 0 with rows numbered from
                ' 1.
                _editPage += 1
            Next
        End Sub
#End Region

#Region "Method(Private)"

        ''' <summary>
        ''' 室内機データを描画します。
        ''' </summary>
        ''' <param name="indoors"></param>
        ''' <param name="g"></param>
        ''' <remarks></remarks>
        Private Overloads Sub DrawList(indoors As IEnumerable(Of IndoorDetails),
                             g As Drawing.Graphics)
            ' A new collection per page, so no cells or positions carry over between pages.
            Dim columns As New TableColumnDesignCollection()

            CreateHeader(columns)
            ' Heating columns are removed before CreateData, so their body designs find no column
            ' and get no cells.
            If Settings.OptionSetting.Specify.PriorityCoolingOnly Then
                RemoveHeatingColumn(columns)
            End If

            ' Positions, merged headers and unit text are applied after the cells exist, because
            ' SetPositionX and MergeColumnHeader also receive g for the measuring.
            CreateData(columns, indoors)
            SetPositionX(columns, g)
            SetPositionY(columns)
            AddMergableHeader(columns)
            SetHeaderText(columns)
            MergeColumnHeader(columns, g)

            ' The page shift comes last so it moves the final laid-out coordinates.
            SetPageOffset(columns)
            DrawDesign(columns.ToDesigns())
            DrawBorder(columns.ToDesigns())
        End Sub

        ''' <summary>
        ''' ヘッダーにヘッダー単位を設定します。
        ''' </summary>
        ''' <param name="columns"></param>
        ''' <remarks></remarks>
        Private Sub SetHeaderText(columns As TableColumnDesignCollection)
            ' Only headers named one of the three cases below get a unit appended; any other
            ' header is left as it is.
            For Each d As DesignEntity In columns.
                SelectMany(Function(c) c.Headers)
                Dim unit As [Enum]
                Select Case d.Name
                    Case "!TemperatureHeader"
                        unit = Settings.OptionSetting.View.TemperatureUnit
                    Case "!CapacityHeader"
                        unit = Settings.OptionSetting.View.CapacityUnit
                    Case "!LengthHeader"
                        unit = Settings.OptionSetting.View.LengthUnit
                    Case Else
                        Continue For
                End Select

                d.Text = New SheetHeaderHelper().GetTextWithUnit(d.Text, unit)
            Next
        End Sub

        ''' <summary>
        ''' 室内機データを生成します。
        ''' </summary>
        ''' <param name="columns"></param>
        ''' <remarks></remarks>
        Private Sub CreateData(
            columns As TableColumnDesignCollection,
            indoors As IEnumerable(Of IndoorDetails))

            ' Sorting by No happens within one page only, because chunking already took place in
            ' the caller.
            indoors = indoors.OrderBy(Function(x) x.No)

            For Each design As DesignEntity In GetBodyDesigns()
                Dim id = design.Layer
                ' Body designs are matched to columns by Layer; a design whose column is missing,
                ' such as a removed heating column, is skipped.
                If Not columns.Exists(id) Then
                    Continue For
                End If

                Dim column = columns.GetEntity(id)

                'Dataを生成
                Dim maxLength = indoors.Count - 1
                ' An empty chunk gives maxLength -1, so the loop does not run and the column stays
                ' empty.
                For index As Integer = 0 To maxLength
                    Dim data = indoors(index)
                    Dim text = design.Clone()
                    Select Case design.Name
                        ' The number is the row's position across all pages, not the unit's No,
                        ' e.g. page 1, index 0 gives 1 * 40 + 0 + 1 = 41.
                        Case "!No" : text.Text = (_editPage * MaxIndoorRow + index + 1).ToString()
                        Case Else : text.Text = GetText(design.Name, data)
                    End Select

                    column.Datas.Add(text)
                Next
            Next
        End Sub


        ''' <summary>
        ''' Maps a body design name to the cell text for one indoor unit; names not listed here give
        ''' an empty string.
        ''' </summary>
        Private Function GetText(textType As String, detail As IndoorDetails) As String
            Select Case textType
                Case "!ModelName"
                    Dim model = Equipment.GetIndoorModel(detail.ModelType)
                    ' An unknown model type yields an empty cell.
                    Return If(model Is Nothing, String.Empty, model.ShortName)
                Case "!Name"
                    Return detail.Name
                Case "!Room"
                    Return detail.Room
                Case "!Floor"
                    Return detail.Floor
                Case "!OutdoorName"
                    ' The outdoor unit is looked up by the indoor unit's OutdoorUnitNo; no match
                    ' yields an empty cell.
                    Dim outdoor = Settings.OutdoorSettings.GetOutdoorSetting(detail.OutdoorUnitNo)
                    Return If(outdoor Is Nothing, String.Empty, outdoor.UnitName)
                Case "!CapacityName"
                    Return detail.CapacityName
                Case "!CoolingDry"
                    Return detail.CoolingDry.ToString("f1")
                Case "!CoolingWet"
                    Return detail.CoolingWet.ToString("f1")
                Case "!HeatingWet"
                    Return detail.HeatingWet.ToString("f1")
                Case "!CoolingCapacity"
                    Return detail.CoolingCapacity.ToString("f2")
                Case "!ReviseCoolingCapacity"
                    ' The corrected capacities are used as they come, with no f2 formatting,
                    ' unlike the other capacities.
                    Return detail.CorrectedCoolingCapacity
                Case "!RequiredCoolingCapacity"
                    Return detail.RequiredCoolingCapacity.ToString("f2")
                Case "!SensibleCapacity"
                    ' All three sensible-capacity columns pass through GetSensibleText, so one
                    ' option can blank them together.
                    Return GetSensibleText(detail.SensibleCapacity.ToString("f2"))
                Case "!ReviseSensibleCapacity"
                    Return GetSensibleText(detail.CorrectedSensibleCapacity)
                Case "!RequiredSensibleCapacity"
                    Return GetSensibleText(detail.RequiredSensibleCapacity.ToString("f2"))
                Case "!HeatingCapacity"
                    Return detail.HeatingCapacity.ToString("f2")
                Case "!ReviseHeatingCapacity"
                    Return detail.CorrectedHeatingCapacity
                Case "!RequiredHeatingCapacity"
                    Return detail.RequiredHeatingCapacity.ToString("f2")
                Case "!PowerSupply"
                    ' The power supply comes from Equipment alone, so every row shows the same
                    ' text.
                    Dim pwr = New EquipmentPowerSupply(Equipment)
                    Return pwr.GetIndoorPowerSupply()
                Case "!MinimumCircuit"
                    Return detail.MinimumCircuit.ToString()
                Case "!OvercurrentProtection"
                    Return detail.OvercurrentProtection.ToString()
                Case "!EquivalentToOutdoorLength"
                    ' Digits come from the view option, e.g. DecimalDigit 2 builds the format
                    ' "f2".
                    Return detail.GetEquivalentLength().ToString("f" & Settings.OptionSetting.View.DecimalDigit)
                Case "!EquivalentToBranchLength"
                    Return detail.EquivalentPipeLength.ToString("f" & Settings.OptionSetting.View.DecimalDigit)
                Case "!HeightDiff"
                    Return detail.HeightDiff.ToString("f" & Settings.OptionSetting.View.DecimalDigit)
                Case "!FanSpeed"
                    ' Only speeds 4, 3 and 2 have labels; any other value falls through to the
                    ' empty string.
                    Select Case detail.FanSpeed
                        Case 4
                            Return OptionStrings.FanSpeedHigh
                        Case 3
                            Return OptionStrings.FanSpeedMid
                        Case 2
                            Return OptionStrings.FanSpeedLow
                    End Select
                Case "!Pmv"
                    Return If(detail.IsPmv, "*", "")
                Case "!HasHeater"
                    Return If(detail.HasHeater, "Y", "N")
                Case "!HeaterVolume"
                    ' Without a heater the volume cell stays empty, matching the "N" in the
                    ' HasHeater column.
                    Return If(detail.HasHeater, detail.HeaterVolume.ToString(), "")
            End Select

            Return ""
        End Function

        ''' <summary>
        ''' 顕熱を表すテキストを取得します。
        ''' </summary>
        ''' <param name="baseText"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSensibleText(baseText As String) As String
            ' When this option is set, each sensible-capacity cell shows "-" in place of its
            ' number.
            If Settings.OptionSetting.Specify.IndoorOnlyCoolingCheck Then
                Return "-"
            Else
                Return baseText
            End If
        End Function

        ''' <summary>
        ''' P.Offsetを付加
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SetPageOffset(columns As TableColumnDesignCollection)
            Dim baseSize = GetPageSize()
            For Each design As DesignEntity In columns.ToDesigns()
                Dim offsetX = 26
                ' Each page sits one page height below the previous one plus a fixed top margin,
                ' e.g. page 2 with height 800 gives 2 * 800 + 40 = 1640.
                Dim offsetY = _editPage * baseSize.Height + 40
                ' Left and Right move together, and Top and Bottom likewise, so each design keeps
                ' its size.
                design.Left += offsetX
                design.Right += offsetX
                design.Top += offsetY
                design.Bottom += offsetY
            Next
        End Sub

        ''' <summary>
        ''' Specify!で暖房を無視する場合、列を削除する
        ''' </summary>
        ''' <param name="columns">ヘッダー&ボディ列</param>
        ''' <remarks></remarks>
        Private Sub RemoveHeatingColumn(columns As TableColumnDesignCollection)
            ' removeCount makes up for the shift after each RemoveAt, e.g. after removing item 1,
            ' index 2 reads item 1, which was item 2 before.
            Dim removeCount As Integer = 0
            ' The bound is fixed at the starting count; subtracting removeCount keeps each lookup
            ' inside the shrinking collection.
            For index As Integer = 0 To columns.Count - 1
                Dim column As TableColumnDesign = columns.Item(index - removeCount)
                Dim removeCandidate As Boolean = False

                ' One matching header is enough to mark the whole column for removal.
                For Each header As DesignEntity In column.Headers
                    If header.Name = HeatingDataName Then
                        removeCandidate = True
                        Exit For
                    End If
                Next

                If Not removeCandidate Then
                    Continue For
                End If

                columns.RemoveAt(index - removeCount)
                removeCount += 1
            Next
        End Sub
#End Region

    End Class

End Namespace
