' Edits one outdoor setting's estimate inputs on a two-column sheet: values go in the Data column
' and unit marks in the Unit column, across ten fixed rows. SetValue formats the sheet, sets input
' limits, hides or shows the temperature rows and fills the remote controller combo before loading
' values; GetValue reads the cells back into an EstimateValue. Validate, ChangeHumidity and
' ChangeCoolingWet keep dry bulb, wet bulb and room humidity consistent through
' HumidityCalculater. They share the _autoInputing flag, which code raises while it writes cells
' itself, so validation and recalculation stay quiet. Check tests each connected indoor's height
' difference against the allowed maximum.
Imports Midarel.Components
Imports System
Imports System.Windows.Forms
Imports System.Linq
Imports System.Collections.Generic
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.Collections
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.St.Manager
Imports Midarel.St.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Converter
Imports Midarel.Common.Util.NumberUtils
Imports Midarel.Entity
Imports Midarel.St.Extensions

Namespace Sheets

    Public Class IndoorEstimateValueEditor
        Inherits AbstractSheets

#Region "フィールド"
        ''' <summary>
        ''' Column indices on the sheet; every value is read and written in Data, and ChangeUnits
        ''' writes marks only into Unit.
        ''' </summary>
        Public Class Columns
            Public Const Data As Int32 = 0 '値
            Public Const Unit As Int32 = 1 '単位
        End Class

        ''' <summary>
        ''' Row indices; the order matters because ChangeCellDigits walks the range EquivalentLength
        ''' to BetweenIndoorHeightDiff, which covers rows 5 to 8.
        ''' </summary>
        Public Class Rows
            Public Const FanSpeed As Int32 = 0
            Public Const CoolingDry As Int32 = 1
            Public Const CoolingWet As Int32 = 2
            Public Const RoomHumidity As Int32 = 3
            Public Const HeatingWet As Int32 = 4
            Public Const EquivalentLength As Int32 = 5
            Public Const ActualLength As Int32 = 6
            Public Const BetweenOutdoorHeightDiff As Int32 = 7
            Public Const BetweenIndoorHeightDiff As Int32 = 8
            Public Const RemoteController As Int32 = 9
        End Class

        ''' <summary>
        ''' Passed to every OutdoorDetails built here and to the remote controller lookup, so limits
        ''' and choices depend on it.
        ''' </summary>
        Private _equipment As EquipmentEntity

        Private _editOutdoor As OutdoorSetting
        ''' <summary>
        ''' The outdoor setting whose connected indoors and connecting defaults feed the sheet; the
        ''' setter rejects Nothing, so every method can use _editOutdoor without a null check.
        ''' </summary>
        Public Property EditOutdoor As OutdoorSetting
            Get
                Return _editOutdoor
            End Get
            Set(ByVal value As OutdoorSetting)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                End If
                _editOutdoor = value
            End Set
        End Property

        ''' <summary>
        ''' True while this class writes cells itself; ValidateTemperature and ValidateHumidity then
        ''' pass, and ChangeHumidity and ChangeCoolingWet return early, so one automatic write does
        ''' not start another.
        ''' </summary>
        Private _autoInputing As Boolean = False

#End Region

#Region "コンストラクタ"
        ''' <summary>シートオブジェクトコンストラクタ</summary>
        Public Sub New(baseSheet As UI.Forms.Control.SettingSheet, settings As Settings, equipment As EquipmentEntity, ByVal editOutdoor As OutdoorSetting)
            ' EditOutdoor is assigned through the property, so a Nothing argument throws
            ' ArgumentNullException here.
            MyBase.New(baseSheet, settings)
            _equipment = equipment
            Me.EditOutdoor = editOutdoor

            Dim manager As DefaultManager = New DefaultManager
            Dim defaultValue As DefaultsEntity = manager.GetDefault

            ' Humidity limits come from the general defaults and do not depend on display units,
            ' so they are set once here; the temperature and length limits are rebuilt later by
            ' ChangeInputLimit.
            SetMinValue(Columns.Data, Rows.RoomHumidity, Convert.ToDecimal(defaultValue.RoomHumidity.Minimum))
            SetMaxValue(Columns.Data, Rows.RoomHumidity, Convert.ToDecimal(defaultValue.RoomHumidity.Maximum))
        End Sub
#End Region

#Region "プレゼンテーションロジック"
        ''' <summary>
        ''' Reads every Data cell, hidden rows included, into a new EstimateValue through its
        ''' builder; RemoteController is read as Int32 because the combo stores the controller
        ''' number as its value.
        ''' </summary>
        Public Function GetValue() As EstimateValue
            Return (New EstimateValue.Builder With {
                    .FanSpeed = Sheets.GetValue(Of FanSpeedType)(Columns.Data, Rows.FanSpeed),
                    .CoolingDry = Sheets.GetValue(Of Double)(Columns.Data, Rows.CoolingDry),
                    .CoolingWet = Sheets.GetValue(Of Double)(Columns.Data, Rows.CoolingWet),
                    .HeatingWet = Sheets.GetValue(Of Double)(Columns.Data, Rows.HeatingWet),
                    .RoomHumidity = Sheets.GetValue(Of Double)(Columns.Data, Rows.RoomHumidity),
                    .EquivalentLength = Sheets.GetValue(Of Double)(Columns.Data, Rows.EquivalentLength),
                    .ActualLength = Sheets.GetValue(Of Double)(Columns.Data, Rows.ActualLength),
                    .HeightDiff = Sheets.GetValue(Of Double)(Columns.Data, Rows.BetweenOutdoorHeightDiff),
                    .HeightBetweenIndoor = Sheets.GetValue(Of Double)(Columns.Data, Rows.BetweenIndoorHeightDiff),
                    .RemoteController = Sheets.GetValue(Of Int32)(Columns.Data, Rows.RemoteController)
                }).Build
        End Function

        ''' <summary>
        ''' Full refresh: formatting, units, limits, row visibility and the combo are set before any
        ''' value is written, so the loaded values are shown with the current digits and units.
        ''' </summary>
        Public Sub SetValue()
            Try
                ' BeginUpdate is paired with EndUpdate in Finally, so the sheet leaves update mode
                ' even when loading fails.
                Sheets.BeginUpdate()

                ChangeCellDigits()
                ChangeUnits()
                ChangeInputLimit()
                ChangeTemperatureRowVisible()
                SetRemoteControlCombo()

                ' Raised for the bulk load so that validation and humidity recalculation do not
                ' react to each cell as it is filled.
                _autoInputing = True

                Dim outdoorDetails As New OutdoorDetails(_editOutdoor, Settings, _equipment)
                ' Count is used as a Boolean, so any nonzero count takes this branch; with no
                ' connected indoors the outdoor's connecting defaults are used instead.
                If outdoorDetails.ConnectedIndoorNo.Count Then
                    ' Only the first connected indoor supplies the values; any further connected
                    ' indoors are not read here.
                    Dim indoor As IndoorSetting = Settings.ZoneSetting.GetIndoorSetting(outdoorDetails.ConnectedIndoorNo(0))
                    Sheets.SetValue(Columns.Data, Rows.FanSpeed, indoor.FanSpeed)
                    Sheets.SetValue(Columns.Data, Rows.CoolingDry, indoor.CoolingDry)
                    Sheets.SetValue(Columns.Data, Rows.CoolingWet, indoor.CoolingWet)
                    Sheets.SetValue(Columns.Data, Rows.RoomHumidity, indoor.RoomHumidity)
                    Sheets.SetValue(Columns.Data, Rows.HeatingWet, indoor.HeatingWet)
                    Sheets.SetValue(Columns.Data, Rows.BetweenOutdoorHeightDiff, indoor.HeightDiff)
                    Sheets.SetValue(Columns.Data, Rows.RemoteController, indoor.RemoteControl1No)
                Else
                    Sheets.SetValue(Columns.Data, Rows.FanSpeed, _editOutdoor.IndoorConnectingDefaults.FanSpeed)
                    Sheets.SetValue(Columns.Data, Rows.CoolingDry, _editOutdoor.IndoorConnectingDefaults.CoolingDry)
                    Sheets.SetValue(Columns.Data, Rows.CoolingWet, _editOutdoor.IndoorConnectingDefaults.CoolingWet)
                    Sheets.SetValue(Columns.Data, Rows.RoomHumidity, _editOutdoor.IndoorConnectingDefaults.RoomHumidity)
                    Sheets.SetValue(Columns.Data, Rows.HeatingWet, _editOutdoor.IndoorConnectingDefaults.HeatingWet)
                    Sheets.SetValue(Columns.Data, Rows.BetweenOutdoorHeightDiff, _editOutdoor.IndoorConnectingDefaults.HeightDiff)
                    Sheets.SetValue(Columns.Data, Rows.RemoteController, _editOutdoor.IndoorConnectingDefaults.RemoteController)
                End If
                ' With the equivalent factor option on, the equivalent length is derived from the
                ' actual length in InputEquivarentLength, so the cell is locked.
                Sheets(Columns.Data, Rows.EquivalentLength).Enabled = Not Settings.OptionSetting.Specify.EquivalentFactorCheck
                ' Pipe lengths and the between-indoor height always come from the outdoor's
                ' connecting defaults, whichever branch filled the rows above.
                Sheets.SetValue(Columns.Data, Rows.EquivalentLength, _editOutdoor.IndoorConnectingDefaults.PipeToBranch.Equivalent)
                Sheets.SetValue(Columns.Data, Rows.ActualLength, _editOutdoor.IndoorConnectingDefaults.PipeToBranch.Actual)
                Sheets.SetValue(Columns.Data, Rows.BetweenIndoorHeightDiff, _editOutdoor.IndoorConnectingDefaults.HeightBetweenIndoor)

                _autoInputing = False

            Finally
                Sheets.AutofitRowHeight()
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Lighter refresh after view options change: reapplies digits, unit marks and limits but
        ''' leaves values, row visibility and the combo as they are.
        ''' </summary>
        Public Sub ChangeSheetStyle()
            Try
                Sheets.BeginUpdate()

                ChangeCellDigits()
                ChangeUnits()
                ChangeInputLimit()

            Finally
                sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' セルの小数点以下桁数を変更します
        ''' </summary>
        Private Sub ChangeCellDigits()
            ' Collects rows 5 to 8, the four length and height rows; the temperature rows keep
            ' their existing formats.
            Dim targetRows As List(Of Integer) = New List(Of Integer)
            For rowIndex As Int32 = Rows.EquivalentLength To Rows.BetweenIndoorHeightDiff
                targetRows.Add(rowIndex)
            Next

            ' Builds the pattern from DecimalDigit; for example 2 gives "########0.00", and 0
            ' fails the If, leaving "########0" with no decimal point.
            Dim format As String = "########0"
            If Settings.OptionSetting.View.DecimalDigit Then
                format &= "." & "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0")
            End If

            For Each rowIndex As Int32 In targetRows
                ' CType assumes each of these cells holds a NumberEditor and throws
                ' InvalidCastException otherwise.
                Dim editor As NumberEditor = CType(sheets(Columns.Data, rowIndex).Editor, NumberEditor)

                ' A new format is built from the old one's prefixes, suffixes and zero and null
                ' texts, so only the digit pattern changes; the same is done for the edit format
                ' below.
                Dim displayFormat As NumberFormat = New NumberFormat(format, _
                                                                     editor.DisplayFormat.PositivePrefix, _
                                                                     editor.DisplayFormat.PositiveSuffix, _
                                                                     editor.DisplayFormat.NegativePrefix, _
                                                                     editor.DisplayFormat.NegativeSuffix, _
                                                                     editor.DisplayFormat.Zero, _
                                                                     editor.DisplayFormat.Null)
                editor.DisplayFormat = displayFormat

                Dim editFormat As NumberFormat = New NumberFormat(format, _
                                                                  editor.Format.PositivePrefix, _
                                                                  editor.Format.PositiveSuffix, _
                                                                  editor.Format.NegativePrefix, _
                                                                  editor.Format.NegativeSuffix, _
                                                                  editor.Format.Zero, _
                                                                  editor.Format.Null)
                editor.Format = editFormat

                ' The changed editor is assigned back to the cell so the sheet applies the new
                ' formats.
                sheets(Columns.Data, rowIndex).Editor = editor
            Next
        End Sub

        ''' <summary>
        ''' Writes the unit mark for the current temperature unit beside the three temperature rows
        ''' and the mark for the current length unit beside the four length rows; fan speed,
        ''' humidity and remote controller have no mark set here.
        ''' </summary>
        Private Sub ChangeUnits()
            Dim converter As Func(Of Int32, Int32, Position) = Function(columnIndex, rowIndex) New Position(columnIndex, rowIndex)
            Dim view As ViewOptionEntity = Settings.OptionSetting.View
            ' Groups cell positions under the unit enum whose mark they show, so each mark is
            ' fetched per key and written to all of its cells.
            Dim phisicalUnitPositions As GenericMultiMap(Of System.Enum, Position) = New GenericMultiMap(Of System.Enum, Position)
            phisicalUnitPositions.Add(view.TemperatureUnit, converter(Columns.Unit, Rows.CoolingDry))
            phisicalUnitPositions.Add(view.TemperatureUnit, converter(Columns.Unit, Rows.CoolingWet))
            phisicalUnitPositions.Add(view.TemperatureUnit, converter(Columns.Unit, Rows.HeatingWet))
            phisicalUnitPositions.Add(view.LengthUnit, converter(Columns.Unit, Rows.EquivalentLength))
            phisicalUnitPositions.Add(view.LengthUnit, converter(Columns.Unit, Rows.ActualLength))
            phisicalUnitPositions.Add(view.LengthUnit, converter(Columns.Unit, Rows.BetweenOutdoorHeightDiff))
            phisicalUnitPositions.Add(view.LengthUnit, converter(Columns.Unit, Rows.BetweenIndoorHeightDiff))

            For Each unitType As System.Enum In phisicalUnitPositions.Keys
                For Each position As Position In phisicalUnitPositions(unitType)
                    sheets.SetText(position, PhysicalUnitStrings.GetMark(unitType))
                Next
            Next
        End Sub

        ''' <summary>
        ''' セルの入力制限を変更します
        ''' </summary>
        Private Sub ChangeInputLimit()
            ' Temperature limits come from the temperature defaults and length limits from the
            ' allowable tables for the current outdoor configuration.
            ChangeTemperatureInputLimit()
            ChangeHeightDiffInputLimit()
        End Sub

        ''' <summary>
        ''' 温度の入力制限を変更します
        ''' </summary>
        Private Sub ChangeTemperatureInputLimit()
            ' The defaults depend on a condition built from Settings, so ranges change when the
            ' options behind that condition change.
            Dim manager As TemperatureDefaultsManager = New TemperatureDefaultsManager
            Dim defaultValue As TemperatureDefaultsEntity = manager.GetDefault(TemperatureSourceCondition.Create(Settings))

            ' Each temperature row's range covers all indoor models, taken from
            ' GetAllIndoorModel*Range.
            Dim coolingDryRange As UpdownRange(Of Double) = defaultValue.GetAllIndoorModelCoolingDryRange()
            SetMaxValue(Columns.Data, Rows.CoolingDry, Convert.ToDecimal(coolingDryRange.Maximum))
            SetMinValue(Columns.Data, Rows.CoolingDry, Convert.ToDecimal(coolingDryRange.Minimum))

            Dim coolingWetRange As UpdownRange(Of Double) = defaultValue.GetAllIndoorModelCoolingWetRange()
            SetMaxValue(Columns.Data, Rows.CoolingWet, Convert.ToDecimal(coolingWetRange.Maximum))
            SetMinValue(Columns.Data, Rows.CoolingWet, Convert.ToDecimal(coolingWetRange.Minimum))

            Dim heatingWetRange As UpdownRange(Of Double) = defaultValue.GetAllIndoorModelHeatingWetRange()
            SetMaxValue(Columns.Data, Rows.HeatingWet, Convert.ToDecimal(heatingWetRange.Maximum))
            SetMinValue(Columns.Data, Rows.HeatingWet, Convert.ToDecimal(heatingWetRange.Minimum))
        End Sub

        ''' <summary>
        ''' 高低差の入力制限を変更します
        ''' </summary>
        Public Sub ChangeHeightDiffInputLimit()
            Dim manager As AllowableManager = New AllowableManager
            ' OutdoorDetails is built fresh each call, so the limits follow the current outdoor
            ' setting and its connected indoors.
            Dim outdoorDetails As New OutdoorDetails(_editOutdoor, Settings, _equipment)

            Dim maxIndoorLength As Double = manager.GetMaxIndoorLength(outdoorDetails.UnitType,
                                                                       outdoorDetails.CapacityName,
                                                                       outdoorDetails.IsConnectedPmv,
                                                                       outdoorDetails.PhaseSystem,
                                                                       outdoorDetails.HorsePower,
                                                                       outdoorDetails.ContainsOverBoundaryDxIFRA,
                                                                       outdoorDetails.IndoorSelectionMode)
            ' The actual length is limited to between zero and the allowed maximum indoor length.
            SetMaxValue(Columns.Data, Rows.ActualLength, Convert.ToDecimal(maxIndoorLength), True)
            SetMinValue(Columns.Data, Rows.ActualLength, Decimal.Zero, True)

            ' When the equivalent factor option is on, the equivalent length is actual times
            ' factor, so its maximum is scaled the same way; for example a maximum of 40 with
            ' factor 1.2 gives 48.
            Dim maxBetweenIndoorLength As Double = If(Settings.OptionSetting.Specify.EquivalentFactorCheck, maxIndoorLength * Convert.ToDouble(Settings.OptionSetting.Specify.EquivalentFactor), maxIndoorLength)
            SetMaxValue(Columns.Data, Rows.EquivalentLength, Convert.ToDecimal(maxBetweenIndoorLength), True)
            SetMinValue(Columns.Data, Rows.EquivalentLength, Decimal.Zero, True)

            Dim maxInDiffHeight As Double = manager.GetMaxInDiffHeight(outdoorDetails.UnitType,
                                                                       outdoorDetails.CapacityName,
                                                                       outdoorDetails.IsConnectedPmv,
                                                                       outdoorDetails.PhaseSystem,
                                                                       outdoorDetails.HorsePower,
                                                                       outdoorDetails.OutdoorUnitPosition,
                                                                       outdoorDetails.GetHotWaterOperationState,
                                                                       outdoorDetails.IndoorSelectionMode)
            ' Height between indoors is limited to between zero and its allowed maximum; the
            ' outdoor-to-indoor height row gets no limit here and is tested in Check instead.
            SetMaxValue(Columns.Data, Rows.BetweenIndoorHeightDiff, Convert.ToDecimal(maxInDiffHeight), True)
            SetMinValue(Columns.Data, Rows.BetweenIndoorHeightDiff, Decimal.Zero, True)
        End Sub

        ''' <summary>
        ''' Rows 1 to 4, both bulbs and humidity, are hidden when the outdoor's indoor selection
        ''' mode is StandardList and shown otherwise.
        ''' </summary>
        Public Sub ChangeTemperatureRowVisible()
            Dim visible As Boolean = (_editOutdoor.IndoorSelectionMode = IndoorSelectionMode.StandardList)
            Sheets.Rows(Rows.CoolingDry).Hidden = visible
            Sheets.Rows(Rows.CoolingWet).Hidden = visible
            Sheets.Rows(Rows.RoomHumidity).Hidden = visible
            Sheets.Rows(Rows.HeatingWet).Hidden = visible
        End Sub

        ''' <summary>
        ''' Called after a temperature unit change: the three temperature cells are read first,
        ''' limits are rebuilt for the current settings, and each stored value is written back
        ''' through converter.ConvertTemperature.
        ''' </summary>
        Public Sub ConvertInputValue(converter As UnitConverter)
            Dim inputedValues As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
            For Each rowIndex As Integer In {Rows.CoolingDry, Rows.CoolingWet, Rows.HeatingWet}
                inputedValues.Add(rowIndex, Sheets.GetValue(Of Double)(Columns.Data, rowIndex))
            Next

            ' Raised so the converted writes skip humidity validation and recalculation; room
            ' humidity is not converted.
            _autoInputing = True
            ChangeInputLimit()

            For Each rowIndex As Integer In inputedValues.Keys
                Sheets.SetValue(Columns.Data, rowIndex, converter.ConvertTemperature(inputedValues(rowIndex)))
            Next
            _autoInputing = False
        End Sub

        ''' <summary>
        ''' With the factor option on, the equivalent length is recomputed as actual times factor
        ''' and the cell is locked; for example actual 30 with factor 1.2 writes 36. With the option
        ''' off the cell is unlocked and its value is left unchanged.
        ''' </summary>
        Public Sub InputEquivarentLength()
            If Settings.OptionSetting.Specify.EquivalentFactorCheck Then
                Sheets(Columns.Data, Rows.EquivalentLength).Enabled = False
                Dim value As Double = Sheets.GetValue(Of Double)(Columns.Data, Rows.ActualLength)
                Sheets.SetValue(Columns.Data, Rows.EquivalentLength, value * Convert.ToDouble(Settings.OptionSetting.Specify.EquivalentFactor))
            Else
                Sheets(Columns.Data, Rows.EquivalentLength).Enabled = True
            End If
        End Sub

        ''' <summary>
        ''' Recomputes room humidity from the dry and wet bulb cells; a zero in either cell counts
        ''' as not entered, so nothing is written.
        ''' </summary>
        Public Sub ChangeHumidity()
            Dim t1 As Double = Sheets.GetValue(Of Double)(Columns.Data, Rows.CoolingDry)
            Dim t2 As Double = Sheets.GetValue(Of Double)(Columns.Data, Rows.CoolingWet)
            If t1 = 0 OrElse t2 = 0 OrElse _autoInputing Then
                Return
            End If

            ' The flag is raised before writing humidity so that the write does not call back into
            ' the temperature recalculation.
            _autoInputing = True
            Dim currentTemperatureUnit As TemperatureUnits = Settings.OptionSetting.View.TemperatureUnit

            Dim manager As DefaultManager = New DefaultManager
            Dim defaultValue As DefaultsEntity = manager.GetDefault

            ' The humidity is computed in the currently displayed temperature unit, then passed to
            ' Saturate with the default humidity minimum and maximum before it is written.
            Dim humidity As Double = Saturate(HumidityCalculater.GetHumidity(t1, t2, currentTemperatureUnit), defaultValue.RoomHumidity.Minimum, defaultValue.RoomHumidity.Maximum)
            Sheets.SetValue(Columns.Data, Rows.RoomHumidity, humidity)
            _autoInputing = False
        End Sub

        ''' <summary>
        ''' Reverse of ChangeHumidity: computes the wet bulb from dry bulb and humidity, returning
        ''' early when either is zero or an automatic write is running.
        ''' </summary>
        Public Sub ChangeCoolingWet()
            Dim t1 As Double = Sheets.GetValue(Of Double)(Columns.Data, Rows.CoolingDry)
            Dim humidity As Double = Sheets.GetValue(Of Double)(Columns.Data, Rows.RoomHumidity)
            If t1 = 0 OrElse humidity = 0 OrElse _autoInputing Then
                Return
            End If
            _autoInputing = True
            Dim currentTemperatureUnit As TemperatureUnits = Settings.OptionSetting.View.TemperatureUnit
            ' The condition is built with the displayed temperature unit passed explicitly, so the
            ' wet bulb range is looked up for the same unit as the cell values.
            Dim temperatureCondition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Settings.Frequency, Settings.Customer, Settings.Vendor, currentTemperatureUnit, Settings.IsProfessionalMode)
            Dim manager As TemperatureDefaultsManager = New TemperatureDefaultsManager
            Dim defaultValue As TemperatureDefaultsEntity = manager.GetDefault(temperatureCondition)

            Dim coolingWet As Double = Midarel.Common.Util.NumberUtils.Saturate(HumidityCalculater.GetWetBulb(t1, humidity, currentTemperatureUnit),
                                                defaultValue.GetAllIndoorModelCoolingWetRange.Minimum,
                                                defaultValue.GetAllIndoorModelCoolingWetRange.Maximum)
            Sheets.SetValue(Columns.Data, Rows.CoolingWet, coolingWet)

            _autoInputing = False
        End Sub

        Public Sub SetRemoteControlCombo()
            ' Column 0 is the Data column; the cell must hold a SuperiorComboEditor or CType
            ' throws.
            Dim remoteControlCombo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = CType(Me.Sheets(0, Rows.RemoteController).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            ' Removes every item except the first. Count is read once at the start, and each pass
            ' removes at index 1; for example with four items, the loop removes at 1 three times,
            ' leaving only item 0.
            If remoteControlCombo.Items.Count > 1 Then
                Dim indexOffset As Integer = 0
                For index As Integer = 1 To remoteControlCombo.Items.Count - 1
                    remoteControlCombo.Items.RemoveAt(index - indexOffset)
                    indexOffset += 1
                Next
            End If

            Dim manager As DefaultManager = New DefaultManager
            ' Controllers come from the general defaults, filtered by the equipment and the indoor
            ' remote controller option; only those with an empty SeriesFilter are offered.
            Dim remoteControllers As IEnumerable(Of RemoteController) = manager.GetDefault.GetDefaultRemoteController(_equipment, Settings.OptionSetting.Condition.Indoor.RemoteController)
            Dim availableRemoteControllers As IEnumerable(Of RemoteController) = remoteControllers.Where(Function(remote) String.IsNullOrEmpty(remote.SeriesFilter))

            ' Each item shows the controller name and stores its number, which matches the Int32
            ' that GetValue reads and the RemoteControl1No that SetValue writes.
            Dim availableRemoteControllerItems As GrapeCity.Win.ElTabelle.Editors.ComboItem() = availableRemoteControllers.Select(Function(remote)
                                                                                                                                       Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                                                                                                                                       item.Content = remote.Name
                                                                                                                                       item.Value = remote.No
                                                                                                                                       Return item
                                                                                                                                   End Function).ToArray()
            remoteControlCombo.Items.AddRange(availableRemoteControllerItems)
            remoteControlCombo.Editable = False
            remoteControlCombo.SortOrder = System.Windows.Forms.SortOrder.None
            ' With ValueAsIndex off, the cell value is the item's stored number rather than its
            ' position in the list.
            remoteControlCombo.ValueAsIndex = False
            Me.Sheets(0, Rows.RemoteController).Editor = remoteControlCombo
        End Sub

#Region "┗高低差チェック"
        ''' <summary>高低差をチェック</summary>
        ''' <exception cref="InadequateInputException">対象機器と全室内機間で最大旅程高さ超過</exception>
        Public Sub Check()
            ' Uses the current outdoor configuration, including heights between indoors and hot
            ' water units, to get the maximum allowed height between outdoor and indoors.
            Dim manager As AllowableManager = New AllowableManager
            Dim outdoorDetails As New OutdoorDetails(_editOutdoor, Settings, _equipment)

            Dim maxInOutDiffHeight As Double = manager.GetMaxInOutDiffHeight(outdoorDetails.UnitType,
                                                outdoorDetails.CapacityName,
                                                outdoorDetails.IsConnectedPmv,
                                                outdoorDetails.PhaseSystem,
                                                outdoorDetails.HorsePower,
                                                outdoorDetails.OutdoorUnitPosition,
                                                outdoorDetails.GetHeightBetweenIndoor,
                                                outdoorDetails.GetHeightBetweenIndoorAndHwm,
                                                outdoorDetails.ContainsOverBoundaryDxIFRA,
                                                outdoorDetails.IndoorSelectionMode,
                                                outdoorDetails.IsCoolingOnly)

            ' The sign of each connected indoor's height difference is ignored, and only a strict
            ' excess fails; for example with a maximum of 50, -55 throws while 50 passes.
            For Each indoor As IndoorDetails In outdoorDetails.ConnectedIndoorDetails
                If maxInOutDiffHeight < Math.Abs(indoor.HeightDiff) Then
                    ' The exception carries message 511 and points at the outdoor height
                    ' difference cell of this sheet.
                    Throw New InadequateInputException(511, Sheets, Columns.Data, Rows.BetweenOutdoorHeightDiff)
                End If
            Next
        End Sub

#End Region

#Region "┗値確定演算"
        ''' <summary>
        ''' シートのセル値からクラスのフィールドに値を１つ設定します。
        ''' </summary>
        ''' <param name="e">発生したイベントデータを格納しています。</param>
        Public Sub Validate(ByVal e As ValueChangingEventArgs)
            ' Only edits to the Data column are checked; edits to any other column pass through.
            If e.Position.Column <> Columns.Data Then
                Exit Sub
            End If

            ' Only the two bulb rows and humidity are checked here; the other rows rely on the
            ' limits set on their cells.
            Select Case e.Position.Row
                Case Rows.CoolingDry
                    Dim t1 As Double = Convert.ToDouble(e.Value)
                    Dim t2 As Double = Sheets.GetValue(Of Double)(e.Position.Column, Rows.CoolingWet)
                    ' Cancels when the new dry bulb would fall below the wet bulb, or when the
                    ' pair gives an out-of-range humidity; for example dry 18 with wet 19 is
                    ' cancelled before humidity is computed.
                    e.Cancel = (t1 < t2) OrElse Not ValidateTemperature(t1, t2)
                Case Rows.CoolingWet
                    Dim t1 As Double = Sheets.GetValue(Of Double)(e.Position.Column, Rows.CoolingDry)
                    Dim t2 As Double = Convert.ToDouble(e.Value)
                    ' Same rule seen from the wet bulb side: the new wet bulb may not exceed the
                    ' stored dry bulb.
                    e.Cancel = (t1 < t2) OrElse Not ValidateTemperature(t1, t2)
                Case Rows.RoomHumidity
                    Dim t1 As Double = Sheets.GetValue(Of Double)(e.Position.Column, Rows.CoolingDry)
                    Dim t2 As Double = Convert.ToDouble(e.Value)
                    ' Humidity is checked by turning it back into a wet bulb and testing that
                    ' against the allowed wet bulb range.
                    e.Cancel = Not ValidateHumidity(t1, t2)
            End Select
        End Sub

        ''' <summary>
        ''' Passes every pair during automatic writes; otherwise computes humidity from both bulbs,
        ''' and if it falls outside the default humidity range shows message 1103 and returns False
        ''' so the edit is cancelled.
        ''' </summary>
        Private Function ValidateTemperature(t1 As Double, t2 As Double) As Boolean
            If _autoInputing Then
                Return True
            End If

            Dim manager As DefaultManager = New DefaultManager
            Dim defaultValue As DefaultsEntity = manager.GetDefault
            Dim humidity As Double = GetHumidity(t1, t2)

            If Not defaultValue.RoomHumidity.Within(humidity) Then
                Sheets.MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Always uses the displayed temperature unit, so t1 and t2 must be in that unit.
        ''' </summary>
        Private Function GetHumidity(t1 As Double, t2 As Double) As Double
            Dim unit As TemperatureUnits = Settings.OptionSetting.View.TemperatureUnit
            Return HumidityCalculater.GetHumidity(t1, t2, unit)
        End Function

        ''' <summary>
        ''' Passes during automatic writes; otherwise derives the wet bulb from dry bulb and
        ''' humidity, and shows message 1103 and returns False when it lies outside the wet bulb
        ''' range for all indoor models.
        ''' </summary>
        Private Function ValidateHumidity(t1 As Double, rh As Double) As Boolean
            If _autoInputing Then
                Return True
            End If

            Dim manager As TemperatureDefaultsManager = New TemperatureDefaultsManager
            Dim defaultValue As TemperatureDefaultsEntity = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
            Dim t2 As Double = GetCoolingWet(t1, rh)

            If Not defaultValue.GetAllIndoorModelCoolingWetRange.Within(t2) Then
                Sheets.MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Like GetHumidity, takes the dry bulb in the displayed temperature unit.
        ''' </summary>
        Private Function GetCoolingWet(t1 As Double, rh As Double) As Double
            Dim unit As TemperatureUnits = Settings.OptionSetting.View.TemperatureUnit
            Return HumidityCalculater.GetWetBulb(t1, rh, unit)
        End Function
#End Region
#End Region

    End Class

End Namespace
