' Drives a spreadsheet-style editor for one outdoor-unit setting, pushing model values into sheet
' cells and pulling user edits back into the model. SetValue fills the whole sheet from an
' OutdoorDetails built on the edited setting, and SyncValue handles single-cell edits by writing
' them to that setting or to the shared system settings. Combo, checkbox and radio editors are
' rebuilt or swapped whenever the unit type, capacity mode or selection mode changes. Many helpers
' read the unit type and selection mode back from the sheet, so those cells must be written before
' the helpers run. The _valueSetting flag makes SyncValue ignore cell changes while SetValue is
' filling the sheet.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Extensions
Imports Midarel.St.Extensions.ElTabelle.Editors

Namespace Sheets
    Public Class OutdoorEstimateEditor
        Inherits AbstractSheets

        ''' <summary>
        ''' Equipment whose models, unit types and enabled modes drive every combo and visibility
        ''' rule here; it must be set before EditOutdoor, because the property setter passes it to
        ''' OutdoorDetails.
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _equipmentInfo As EquipmentInformation
        Private _vendorInfo As VendorInformation
        Private _editOutdoor As Midarel.Entity.OutdoorSetting
        Private _valueSetting As Boolean
        ''' <summary>
        ''' Derived view of _editOutdoor that supplies display values; it is rebuilt each time
        ''' EditOutdoor is assigned.
        ''' </summary>
        Private _outdoorDetails As OutdoorDetails
        ''' <summary>
        ''' Original checkbox editors of the three priority cells in column 2, kept so
        ''' SetPriorityCheckboxVisible can restore them after swapping in _blankEditor.
        ''' </summary>
        Private _highEfficiencyEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
        Private _singlePhaseEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
        Private _thailandModelEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
        ''' <summary>
        ''' One label editor shared by all three priority cells whenever their checkbox is not
        ''' offered for the unit type.
        ''' </summary>
        Private _blankEditor As GrapeCity.Win.ElTabelle.Editors.LabelEditor


        Public Property EditOutdoor As Midarel.Entity.OutdoorSetting
            Get
                Return _editOutdoor
            End Get
            Set(ByVal value As Midarel.Entity.OutdoorSetting)
                If value Is Nothing Then Throw New ArgumentNullException("value")

                _editOutdoor = value
                ' Rebuilding here keeps _outdoorDetails tied to the setting that is being edited;
                ' it reads Settings and _equipment, so both must already hold values.
                _outdoorDetails = New OutdoorDetails(_editOutdoor, Settings, _equipment)
            End Set
        End Property

        Public Sub New(ByVal baseSheet As Midarel.St.UI.Forms.Control.SettingSheet,
                       ByVal settings As Midarel.Entity.Settings,
                       ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal editOutdoor As Midarel.Entity.OutdoorSetting)
            MyBase.New(baseSheet, settings)

            ' Assigned before EditOutdoor because that setter builds OutdoorDetails from
            ' _equipment.
            _equipment = equipment
            Me.EditOutdoor = editOutdoor
            Call Initialize()

        End Sub
        Private Sub Initialize()
            Dim infoManager As New EquipmentInformationManager
            ' Equipment information is looked up by frequency and customer and then drives the
            ' high-efficiency label and all three priority-checkbox visibility rules.
            _equipmentInfo = infoManager.GetInformation(_equipment.Frequency, _equipment.Customer)

            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor
            ' The checkbox editor is read, given the message text and assigned back, so the cached
            ' _highEfficiencyEditor below already carries that label.
            editor = Me.Sheets(2, Rows.CapacityNo).Editor
            editor.Text = Me.Sheets.MessageManager.GetMessage(_equipmentInfo.HighEfficiencyMessageID)
            Me.Sheets(2, Rows.CapacityNo).Editor = editor

            _highEfficiencyEditor = Me.Sheets(2, Rows.CapacityNo).Editor
            _singlePhaseEditor = Me.Sheets(2, Rows.SinglePhaseSelection).Editor
            _thailandModelEditor = Me.Sheets(2, Rows.Thailand).Editor
            _blankEditor = New GrapeCity.Win.ElTabelle.Editors.LabelEditor

            ' SetCapacityCombo and SetPriorityCheckboxVisible read the unit type from the UnitType row.
            ' That is why SetUnitTypeCombo runs first.
            Call SetUnitTypeCombo()
            ' False keeps the current or stored capacity number instead of resetting it to -1.
            Call SetCapacityCombo(False)
            Call SetPriorityCheckboxVisible()

            Dim vendorInfoMan As New VendorInformationManager
            _vendorInfo = vendorInfoMan.GetInformation(Settings.Vendor)
            ' The high-heating row is shown only when the vendor supports that mode; _vendorInfo
            ' must be set before ChangeHighHeatingEnabled is called.
            Me.Sheets.Rows(Rows.UseHighHeatingMode).Hidden = Not _vendorInfo.UseHighHeatingMode
        End Sub
        Private Sub InitializeSheetLayout()
            ' Model 27 is looked up by number; the hot-water row stays visible only when that
            ' model has capacities, and it is enabled only when a hot-water module is connected.
            Dim indoor27 As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(27)
            If indoor27 Is Nothing OrElse indoor27.Capacity.Count = 0 Then
                ' This method only ever sets Hidden to True for these rows, so a later call never
                ' unhides them.
                Me.Sheets.Rows(Rows.HotWaterSimultaneity).Hidden = True
            Else
                ' A new OutdoorDetails is built from _editOutdoor here rather than reusing the
                ' _outdoorDetails field.
                Dim outdoorDetails As New OutdoorDetails(_editOutdoor, Settings, _equipment)
                Me.Sheets.Rows(Rows.HotWaterSimultaneity).Enabled = outdoorDetails.IsConnectedHotWaterModule()
            End If

            Dim freshAirModel As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(Midarel.ModelTypes.FreshAir)
            Dim directExpandedIfModel As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(Midarel.ModelTypes.DirectExpandedIF)
            ' The selection-mode row is hidden unless both the FreshAir and DirectExpandedIF
            ' models have capacities.
            If freshAirModel Is Nothing OrElse freshAirModel.Capacity.IsEmpty() OrElse
                directExpandedIfModel Is Nothing OrElse directExpandedIfModel.Capacity.IsEmpty() Then Me.Sheets.Rows(Rows.IndoorSelectionMode).Hidden = True
        End Sub

        Public Sub SetValue()
            ' Nested calls return at once; the flag also makes SyncValue ignore the cell changes
            ' this method makes.
            If _valueSetting Then Exit Sub
            Try
                _valueSetting = True
                ' Refreshes the selected capacity first so every value read from _outdoorDetails
                ' below reflects it.
                _outdoorDetails.UpdateSelectedCapacity()

                ' BeginUpdate batches the redraw; the Finally block always ends it and clears the
                ' flag, even when a step throws.
                Me.Sheets.BeginUpdate()
                Call InitializeSheetLayout()
                Call ChangeUnits()

                'Set Combo & Checkbox
                If _outdoorDetails.UnitType <> Me.Sheets.GetValue(Of Integer)(Columns.Data, Rows.UnitType) Then
                    Call SetPriorityCheckboxVisible(_outdoorDetails.UnitType)
                End If
                ' The private overload takes the values from the details, so the normalisation
                ' done by the public overload is skipped.
                Call SetCapacityCombo(_outdoorDetails.UnitType, _outdoorDetails.CapacityNo, _outdoorDetails.IndoorSelectionMode)

                'SetValue
                Me.Sheets.SetValue(Columns.Data, Rows.RefrigerantNo, _outdoorDetails.RefrigerantNo)
                Me.Sheets.SetValue(Columns.Data, Rows.Name, _outdoorDetails.Name)
                ' UnitType and IndoorSelectionMode are written before the Change calls below
                ' because those methods read both values back from the sheet.
                Me.Sheets.SetValue(Columns.Data, Rows.UnitType, Convert.ToInt32(_outdoorDetails.UnitType))

                Me.Sheets.SetValue(Columns.Data, Rows.CapacityNo, _outdoorDetails.CapacityNo)
                Me.Sheets.SetValue(Columns.CapacityAuto, Rows.CapacityNo, _outdoorDetails.CapacityAuto)
                Me.Sheets.SetValue(Columns.Priority, Rows.CapacityNo, _outdoorDetails.PrioritySet)
                Me.Sheets.SetValue(Columns.Priority, Rows.SinglePhaseSelection, _outdoorDetails.PrioritySinglePhaseSelection)
                Me.Sheets.SetValue(Columns.Priority, Rows.Thailand, _outdoorDetails.PriorityThailand)

                Me.Sheets.SetValue(Columns.Data, Rows.UseHighHeatingMode, _outdoorDetails.UseHighHeatingMode)
                Me.Sheets.SetValue(Columns.Data, Rows.IndoorSelectionMode, Convert.ToInt32(_outdoorDetails.IndoorSelectionMode))
                Me.Sheets.SetValue(Columns.Data, Rows.CoolingWetForFAIntake, _outdoorDetails.CoolingWetForFAIntake)
                Me.Sheets.SetValue(Columns.Data, Rows.HeatingDryForFAIntake, _outdoorDetails.HeatingDryForFAIntake)

                ' Runs after CapacityAuto and the priority values are written; it may disable a
                ' priority checkbox and clear it to False.
                Call ChangeCapacityControl(_outdoorDetails.CapacityAuto)
                Call ChangeHighHeatingEnabled()
                Call ChangeIndoorSelectionModeEnabled()

                Me.Sheets.SetValue(Columns.Data, Rows.HotWaterSimultaneity, _outdoorDetails.HotWaterSimultaneity)
                Me.Sheets.SetValue(Columns.Data, Rows.CoolingTemperature, Settings.SystemSetting.CoolingTemperature)
                Me.Sheets.SetValue(Columns.Data, Rows.HeatingTemperature, Settings.SystemSetting.HeatingTemperature)
                Me.Sheets.SetValue(Columns.Data, Rows.CoolingCapacity, _outdoorDetails.CoolingCapacity)
                Me.Sheets.SetValue(Columns.Data, Rows.HeatingCapacity, _outdoorDetails.HeatingCapacity)

                ' Positions not listed here leave the Position row unchanged.
                Select Case _outdoorDetails.OutdoorUnitPosition
                    Case UnitPosition.Lower
                        ' Positions are written as indices 0, 1 and 2 into the data column of the
                        ' Position row.
                        Me.Sheets.SetValue(0, Rows.Position, 0)
                    Case UnitPosition.Upper
                        Me.Sheets.SetValue(0, Rows.Position, 1)
                    Case UnitPosition.Center
                        Me.Sheets.SetValue(0, Rows.Position, 2)
                End Select

                ' Runs last so the max-selection combo is built from the capacity and priority
                ' values already in place.
                Call UpdateMaxSelection()
            Finally
                ' Row heights are refitted before EndUpdate so the batched redraw uses the final
                ' heights.
                Me.Sheets.AutofitRowHeight()
                Me.Sheets.EndUpdate()
                _valueSetting = False
            End Try
        End Sub

        Public Sub SetUnitTypeCombo()
            Dim editor As New GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor
            ' One combo item is added per usable unit kind of the equipment, in the order the
            ' manager returns them.
            For Each unit As IUnitKind In Manager.UnitManager.Instance().GetUsableUnitCollection(_equipment)
                Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                item.Content = unit.Name
                item.Value = unit.No
                editor.Items.Add(item)
            Next
            editor.Editable = False
            editor.SortOrder = SortOrder.None
            ' ValueAsIndex False makes the cell value the unit's No, not its list position, which
            ' is why UnitType cells can be read as UnitTypes elsewhere.
            editor.ValueAsIndex = False
            Me.Sheets(0, Rows.UnitType).Editor = editor
            ' Selects the edited setting's unit type; if it is not among the usable units, the
            ' combo has no matching item.
            Me.Sheets.SetValue(0, Rows.UnitType, _editOutdoor.UnitType)
        End Sub
        ''' <summary>
        ''' Normalises the selection mode and capacity number from the sheet, then rebuilds the
        ''' capacity combo through the private overload.
        ''' </summary>
        Public Sub SetCapacityCombo(ByVal unitTypeIsChanged As Boolean)
            Dim unitType As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)

            Dim selectionMode As Midarel.IndoorSelectionMode = Me.Sheets.GetValue(Of Midarel.IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
            Select Case selectionMode
                Case Midarel.IndoorSelectionMode.AllFaIntake
                    ' A mode is kept only if the equipment enables it for the current unit type;
                    ' every other mode becomes Undefined.
                    selectionMode = If(_equipment.AllFAIntakeModeEnabled(unitType), Midarel.IndoorSelectionMode.AllFaIntake, Midarel.IndoorSelectionMode.Undefined)
                Case Midarel.IndoorSelectionMode.DxIF0to10
                    selectionMode = If(_equipment.DxIF0to10ModeEnabled(unitType), Midarel.IndoorSelectionMode.DxIF0to10, Midarel.IndoorSelectionMode.Undefined)
                Case Else
                    selectionMode = Midarel.IndoorSelectionMode.Undefined
            End Select

            Dim capacityNo As Integer = Me.Sheets.GetValue(Of Integer)(0, Rows.CapacityNo)
            ' A cell value of 0 or below falls back to the stored CapacityNo; for example cell 0
            ' with stored 5 gives 5.
            capacityNo = If(capacityNo > 0, capacityNo, _editOutdoor.CapacityNo)
            ' When the unit type changed, or the mode's value is not 0, capacityNo becomes -1, so
            ' the private overload selects the first combo item instead; for example stored 5 with
            ' a changed type gives -1.
            capacityNo = If(unitTypeIsChanged, -1, capacityNo)
            capacityNo = If(selectionMode <> 0, -1, capacityNo)
            Call SetCapacityCombo(unitType, capacityNo, selectionMode)
        End Sub
        Private Sub SetCapacityCombo(ByVal unitType As Midarel.UnitTypes, ByVal capacityNo As Integer, ByVal selectionMode As Midarel.IndoorSelectionMode)
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor =
                OutdoorCapacityEditorCreator.Create(unitType, _equipment, capacityNo, selectionMode)
            Me.Sheets(0, Rows.CapacityNo).Editor = editor

            ' A positive number is kept as the cell value; otherwise the first item's value is
            ' used, so the combo must contain at least one item.
            Dim d As Object = If(capacityNo > 0, capacityNo, editor.Items(0).Value)
            Me.Sheets.SetValue(0, Rows.CapacityNo, d)
        End Sub

        ''' <summary>
        ''' Re-applies unit labels, input limits and required-field visibility in one batched
        ''' update; call it after view or option settings change.
        ''' </summary>
        Public Sub ChangeSheetStyle()
            Try
                Me.Sheets.BeginUpdate()
                Call ChangeUnits()
                Call ChangeInputLimit()
                Call ChangeRequiredField()
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub
        Private Sub ChangeUnits()
            ' Builds a sheet Position from a column and row, to keep the map entries below short.
            Dim selector As Func(Of Integer, Integer, GrapeCity.Win.ElTabelle.Position) =
                Function(columnIndex As Integer, rowIndex As Integer) _
                    New GrapeCity.Win.ElTabelle.Position(columnIndex, rowIndex)

            Dim setTOption As Midarel.Entity.ViewOptionEntity = Me.Settings.OptionSetting.View
            ' The multimap groups cell positions under the unit option that governs them: four
            ' temperature cells and two capacity cells.
            Dim map As New VALRIVIA.Framework.Collections.GenericMultiMap(Of [Enum], GrapeCity.Win.ElTabelle.Position)
            map.Add(setTOption.TemperatureUnit, selector(Columns.Unit, Rows.CoolingWetForFAIntake))
            map.Add(setTOption.TemperatureUnit, selector(Columns.Unit, Rows.HeatingDryForFAIntake))
            map.Add(setTOption.TemperatureUnit, selector(Columns.Unit, Rows.CoolingTemperature))
            map.Add(setTOption.TemperatureUnit, selector(Columns.Unit, Rows.HeatingTemperature))
            map.Add(setTOption.CapacityUnit, selector(Columns.Unit, Rows.CoolingCapacity))
            map.Add(setTOption.CapacityUnit, selector(Columns.Unit, Rows.HeatingCapacity))
            For Each unit As [Enum] In map.Keys
                For Each position As GrapeCity.Win.ElTabelle.Position In map(unit)
                    ' Writes the unit mark of each governing unit into the Unit column of every
                    ' mapped row.
                    Me.Sheets.SetText(position, PhysicalUnitStrings.GetMark(unit))
                Next
            Next

        End Sub
        Private Sub ChangeInputLimit()
            Dim defaultsMngr As New TemperatureDefaultsManager
            ' Defaults are chosen by a condition built from the current Settings, so the limits
            ' follow those settings.
            Dim defaults As TemperatureDefaultsEntity = defaultsMngr.GetDefault(TemperatureSourceCondition.Create(Settings))

            Dim coolingWet As GrapeCity.Win.ElTabelle.Editors.NumberEditor = Me.Sheets(0, Rows.CoolingWetForFAIntake).Editor
            ' FA-intake bounds go through ToDecimal, while the outdoor bounds below are assigned
            ' directly.
            coolingWet.MinValue = defaults.FAIntake.CoolingWet.Minimum.ToDecimal
            coolingWet.MaxValue = defaults.FAIntake.CoolingWet.Maximum.ToDecimal
            ' Each editor is read, changed and assigned back to its cell, in the same way as in
            ' Initialize.
            Me.Sheets(0, Rows.CoolingWetForFAIntake).Editor = coolingWet

            Dim heatingDry As GrapeCity.Win.ElTabelle.Editors.NumberEditor = Me.Sheets(0, Rows.HeatingDryForFAIntake).Editor
            heatingDry.MinValue = defaults.FAIntake.HeatingDry.Minimum.ToDecimal
            heatingDry.MaxValue = defaults.FAIntake.HeatingDry.Maximum.ToDecimal
            Me.Sheets(0, Rows.HeatingDryForFAIntake).Editor = heatingDry

            Dim coolingTempEditor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = Me.Sheets(0, Rows.CoolingTemperature).Editor
            coolingTempEditor.MaxValue = defaults.Outdoor.Cooling.Maximum
            coolingTempEditor.MinValue = defaults.Outdoor.Cooling.Minimum
            Me.Sheets(0, Rows.CoolingTemperature).Editor = coolingTempEditor

            Dim heatingTempEditor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = Me.Sheets(0, Rows.HeatingTemperature).Editor
            heatingTempEditor.MaxValue = defaults.Outdoor.Heating.Maximum
            heatingTempEditor.MinValue = defaults.Outdoor.Heating.Minimum
            Me.Sheets(0, Rows.HeatingTemperature).Editor = heatingTempEditor
        End Sub
        Private Sub ChangeRequiredField()
            ' HeatingCapacity is hidden when the cooling-only priority is set.
            Me.Sheets.Rows(Rows.HeatingCapacity).Hidden = Settings.OptionSetting.Specify.PriorityCoolingOnly
        End Sub

        Public Sub ChangeCapacityControl(ByVal isAuto As Boolean)

            ' In auto mode the capacity combo in column 0 is locked, because the capacity is
            ' chosen automatically.
            Me.Sheets(0, Rows.CapacityNo).Enabled = Not isAuto
            Dim selectionMode As Midarel.IndoorSelectionMode = Me.Sheets.GetValue(Of Midarel.IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
            ' The auto checkbox in column 1 is locked whenever the selection mode reports
            ' AutoFixed.
            Me.Sheets(1, Rows.CapacityNo).Enabled = Not selectionMode.AutoFixed()
            ' The FA-intake temperature cells are editable only in AllFaIntake mode.
            Me.Sheets(0, Rows.CoolingWetForFAIntake).Enabled = (selectionMode = Midarel.IndoorSelectionMode.AllFaIntake)
            Me.Sheets(0, Rows.HeatingDryForFAIntake).Enabled = (selectionMode = Midarel.IndoorSelectionMode.AllFaIntake)

            ' Each priority checkbox is enabled only in auto mode when it is offered for the unit
            ' type; otherwise it is disabled and forced to False, so a hidden priority cannot stay
            ' checked.
            If UseHighEfficiency(isAuto) Then
                Me.Sheets(2, Rows.CapacityNo).Enabled = True
            Else
                Me.Sheets(2, Rows.CapacityNo).Enabled = False
                Me.Sheets.SetValue(2, Rows.CapacityNo, False)
            End If

            If UseSinglePhaseSelection(isAuto) Then
                Me.Sheets(2, Rows.SinglePhaseSelection).Enabled = True
            Else
                Me.Sheets(2, Rows.SinglePhaseSelection).Enabled = False
                Me.Sheets.SetValue(2, Rows.SinglePhaseSelection, False)
            End If

            If UseThailandModel(isAuto) Then
                Me.Sheets(2, Rows.Thailand).Enabled = True
            Else
                Me.Sheets(2, Rows.Thailand).Enabled = False
                Me.Sheets.SetValue(2, Rows.Thailand, False)
            End If

            ' The max-selection rate can be edited only in auto mode.
            Me.Sheets(0, Rows.MaxSelectionRate).Enabled = isAuto


            If isAuto = False Then
                ' For manual capacity the rate is taken from an OutdoorDetails built on
                ' EditOutdoor.Clone, not from the shared _outdoorDetails.
                Dim editOutdoorClone As Midarel.Entity.OutdoorSetting = EditOutdoor.Clone
                Dim outdoorDetail As New OutdoorDetails(editOutdoorClone, Settings, _equipment)
                Call SetMaxSelectionValue(outdoorDetail.MaxSelection)
            End If

        End Sub
        Public Sub ChangeHighHeatingEnabled()
            Dim unitType As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            ' Depends on _vendorInfo, which Initialize sets at its end.
            Me.Sheets.Rows(Rows.UseHighHeatingMode).Enabled = _vendorInfo.HighHeatingModeEnabled(unitType)
        End Sub
        Public Sub ChangeIndoorSelectionModeEnabled()
            Dim unitType As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            ' Row visibility is changed only in Design view mode; the radio editor below is
            ' rebuilt in every mode.
            If Me.Sheets.ViewMode = GrapeCity.Win.ElTabelle.ViewMode.Design Then
                Me.Sheets.Rows(Rows.IndoorSelectionMode).Hidden = Not _equipment.IndoorSelectionModeEnabled(unitType)
            End If

            ' The row-level editor is the template and is deep-cloned, so removing an item changes
            ' only the data cell's copy and repeated calls never remove more than one.
            Dim radio As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = Me.Sheets.Rows(Rows.IndoorSelectionMode).Editor.DeepClone
            ' The last radio item is treated as the DxIF0to10 choice and dropped when the
            ' equipment does not enable it for the unit type.
            If Not _equipment.DxIF0to10ModeEnabled(unitType) Then radio.Items.RemoveAt(radio.Items.Count - 1)
            Me.Sheets(Columns.Data, Rows.IndoorSelectionMode).Editor = radio

            ' Copies the Unit-column editor of row 6 (UseHighHeatingMode) onto row 7
            ' (IndoorSelectionMode).
            Dim lobCapacity As GrapeCity.Win.ElTabelle.Editors.GridEditor = Me.Sheets(3, 6).Editor.DeepClone()
            Me.Sheets(3, 7).Editor = lobCapacity
        End Sub
        ''' <summary>
        ''' True only in auto mode when equipment information offers high efficiency for the unit
        ''' type in the sheet; the two functions below follow the same rule for their own options.
        ''' </summary>
        Private Function UseHighEfficiency(ByVal isAuto As Boolean) As Boolean
            Dim unit As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            Return isAuto AndAlso _equipmentInfo.VisibleOfHighEfficiency(unit)
        End Function
        Private Function UseSinglePhaseSelection(ByVal isAuto As Boolean) As Boolean
            Dim unit As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            Return isAuto AndAlso _equipmentInfo.VisibleOfSinglePhaseSelection(unit)
        End Function
        Private Function UseThailandModel(ByVal isAuto As Boolean) As Boolean
            Dim unit As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            Return isAuto AndAlso _equipmentInfo.VisibleOfThailandModel(unit)
        End Function

        Public Sub SetMaxSelectionCombo()
            ' The combo is rebuilt from _editOutdoor, so the capacity and priority values must
            ' already be synced before this runs.
            Me.Sheets.ManualInput()

            Dim creator As New SelectionRateComboCreator(Settings, _equipment)
            Dim combo As GrapeCity.Win.ElTabelle.Editors.GridEditor = creator.Create(_editOutdoor)

            Me.Sheets(0, Rows.MaxSelectionRate).Editor = combo
            ' Sets the cell to -1 after the combo is rebuilt; UpdateMaxSelection then writes the
            ' real rate.
            Me.Sheets.SetValue(0, Rows.MaxSelectionRate, -1)

        End Sub
        Public Sub SetMaxSelectionValue(ByVal maxSelection As Integer)
            ' The rate is written as a Double.
            Me.Sheets.SetValue(0, Rows.MaxSelectionRate, Convert.ToDouble(maxSelection))
        End Sub

        Public Sub SetPriorityCheckboxVisible()
            ' Reads the unit type from the sheet; SetValue uses the private overload directly
            ' because the sheet still holds the old type at that point.
            Dim unitType As Midarel.UnitTypes = Me.Sheets.GetValue(Of Midarel.UnitTypes)(0, Rows.UnitType)
            SetPriorityCheckboxVisible(unitType)
        End Sub

        Private Sub SetPriorityCheckboxVisible(ByVal unitType As Midarel.UnitTypes)
            If _equipmentInfo.VisibleOfHighEfficiency(unitType) Then
                Me.Sheets(2, Rows.CapacityNo).Editor = _highEfficiencyEditor
                ' Disabled text uses ControlText while the checkbox is offered and Window when it
                ' is not, so a disabled blank cell shows no text.
                Me.Sheets(2, Rows.CapacityNo).DisabledForeColor = Drawing.SystemColors.ControlText
            Else
                Me.Sheets(2, Rows.CapacityNo).Editor = _blankEditor
                Me.Sheets(2, Rows.CapacityNo).DisabledForeColor = Drawing.SystemColors.Window
            End If
            If _equipmentInfo.VisibleOfSinglePhaseSelection(unitType) Then
                Me.Sheets(2, Rows.SinglePhaseSelection).Editor = _singlePhaseEditor
                Me.Sheets(2, Rows.SinglePhaseSelection).DisabledForeColor = Drawing.SystemColors.ControlText
            Else
                Me.Sheets(2, Rows.SinglePhaseSelection).Editor = _blankEditor
                Me.Sheets(2, Rows.SinglePhaseSelection).DisabledForeColor = Drawing.SystemColors.Window
            End If
            If _equipmentInfo.VisibleOfThailandModel(unitType) Then
                Me.Sheets(2, Rows.Thailand).Editor = _thailandModelEditor
                Me.Sheets(2, Rows.Thailand).DisabledForeColor = Drawing.SystemColors.ControlText
            Else
                Me.Sheets(2, Rows.Thailand).Editor = _blankEditor
                Me.Sheets(2, Rows.Thailand).DisabledForeColor = Drawing.SystemColors.Window
            End If
        End Sub

        ''' <summary>
        ''' Returns True when the edit was applied to a model, and False when it was ignored or the
        ''' row is not handled.
        ''' </summary>
        Public Function SyncValue(ByVal position As GrapeCity.Win.ElTabelle.Position) As Boolean
            If _valueSetting Then Return False 'Print用にシートの値を代入している途中の場合はイベントを無視
            ' Unit-column cells only hold labels written by ChangeUnits, so edits to them are
            ' never synced.
            If position.Column = Columns.Unit Then Return False

            Select Case position.Row
                Case Rows.Name
                    _editOutdoor.UnitName = Me.Sheets.GetValue(Of String)(position)

                    'SystemSetting
                Case Rows.CoolingTemperature
                    ' Temperatures go into the shared SystemSetting, not into the outdoor setting.
                    Settings.SystemSetting.CoolingTemperature = Me.Sheets.GetValue(Of Decimal)(position)
                Case Rows.HeatingTemperature
                    Settings.SystemSetting.HeatingTemperature = Me.Sheets.GetValue(Of Decimal)(position)

                    'Indor
                Case Rows.CoolingWetForFAIntake
                    _editOutdoor.CoolingWetForFAIntake = Me.Sheets.GetValue(Of Double)(position)
                Case Rows.HeatingDryForFAIntake
                    _editOutdoor.HeatingDryForFAIntake = Me.Sheets.GetValue(Of Double)(position)

                    'Outdoor
                Case Rows.CapacityNo
                    Select Case position.Column
                        Case Columns.Data
                            _editOutdoor.CapacityNo = Me.Sheets.GetValue(Of Integer)(position)
                            ' Every capacity or priority change rebuilds the max-selection combo,
                            ' because its choices depend on these values.
                            Call UpdateMaxSelection()
                        Case Columns.CapacityAuto
                            _editOutdoor.CapacityAuto = Me.Sheets.GetValue(Of Boolean)(position)
                            Call UpdateMaxSelection()
                        Case Columns.Priority
                            Dim priority As Boolean = Me.Sheets.GetValue(Of Boolean)(position)
                            _editOutdoor.PrioritySet = priority
                            If priority = True Then
                                Me.Sheets.SetValue(Columns.Priority, Rows.SinglePhaseSelection, False)
                            End If
                            Call UpdateMaxSelection()
                    End Select
                Case Rows.SinglePhaseSelection
                    Select Case position.Column
                        Case Columns.Priority
                            Dim priority As Boolean = Me.Sheets.GetValue(Of Boolean)(position)
                            ' PriorityKeys is kept free of duplicates: a key is added only if
                            ' absent and removed only if present.
                            If priority AndAlso Not _editOutdoor.PriorityKeys.Contains("SinglePhaseSelection") Then
                                _editOutdoor.PriorityKeys.Add("SinglePhaseSelection")
                            ElseIf Not priority AndAlso _editOutdoor.PriorityKeys.Contains("SinglePhaseSelection") Then
                                _editOutdoor.PriorityKeys.Remove("SinglePhaseSelection")
                            End If
                            If priority Then Me.Sheets.SetValue(Columns.Priority, Rows.CapacityNo, False)
                            Call UpdateMaxSelection()
                    End Select
                Case Rows.Thailand
                    Select Case position.Column
                        Case Columns.Priority
                            Dim priority As Boolean = Me.Sheets.GetValue(Of Boolean)(position)
                            ' The Thailand priority has no exclusion rule and can be combined with
                            ' either of the other priorities.
                            If priority AndAlso Not _editOutdoor.PriorityKeys.Contains("Thailand") Then
                                _editOutdoor.PriorityKeys.Add("Thailand")
                            ElseIf Not priority AndAlso _editOutdoor.PriorityKeys.Contains("Thailand") Then
                                _editOutdoor.PriorityKeys.Remove("Thailand")
                            End If
                            Call UpdateMaxSelection()
                    End Select
                Case Rows.UseHighHeatingMode
                    Dim connect As New Connects.HighHeatingChanger(Settings, _equipment, Me.Sheets.MessageManager)
                    ' High-heating changes are delegated to HighHeatingChanger, which receives the
                    ' message manager.
                    connect.Change(_editOutdoor, Me.Sheets.GetValue(Of Boolean)(position))

                Case Rows.MaxSelectionRate
                    _editOutdoor.MaxSelectionRate = Me.Sheets.GetValue(Of Integer)(position)
                Case Rows.HotWaterSimultaneity
                    _editOutdoor.HotWaterSimultaneity = Me.Sheets.GetValue(Of Boolean)(position)

                Case Else
                    Return False
            End Select

            Return True
        End Function
        Public Sub UpdateMaxSelection()
            ' The rate is read before SetMaxSelectionCombo sets the cell to -1, then written back,
            ' so a rebuild keeps the current rate.
            Dim rate As Integer = _outdoorDetails.MaxSelectionRate
            Call SetMaxSelectionCombo()
            Call SetMaxSelectionValue(rate)
        End Sub

        ''' <summary>
        ''' Literal column indices in this class use these numbers. For example, column 2 of row
        ''' CapacityNo is the high-efficiency checkbox. Renumbering must be matched there.
        ''' </summary>
        Public Class Columns
            ''' <summary>
            ''' Column 0 holds data values, column 1 the capacity auto flag, column 2 the priority
            ''' checkboxes and column 3 the unit labels.
            ''' </summary>
            Public Const Data As Integer = 0
            Public Const CapacityAuto As Integer = 1
            Public Const Priority As Integer = 2
            Public Const Unit As Integer = 3

        End Class
        ''' <summary>
        ''' Row indices in sheet order; the literals 6 and 7 in ChangeIndoorSelectionModeEnabled are
        ''' UseHighHeatingMode and IndoorSelectionMode, so renumbering must also update them.
        ''' </summary>
        Public Class Rows
            Public Const RefrigerantNo As Integer = 0
            Public Const Name As Integer = 1
            Public Const UnitType As Integer = 2

            Public Const CapacityNo As Integer = 3
            Public Const SinglePhaseSelection As Integer = 4
            Public Const Thailand As Integer = 5
            Public Const UseHighHeatingMode As Integer = 6
            Public Const IndoorSelectionMode As Integer = 7
            Public Const CoolingWetForFAIntake As Integer = 8
            Public Const HeatingDryForFAIntake As Integer = 9
            Public Const CoolingTemperature As Integer = 10
            Public Const HeatingTemperature As Integer = 11
            Public Const MaxSelectionRate As Integer = 12
            Public Const HotWaterSimultaneity As Integer = 13
            Public Const CoolingCapacity As Integer = 14
            Public Const HeatingCapacity As Integer = 15
            ''' <summary>
            ''' The Position row is written through literal column 0, which is the same as
            ''' Columns.Data.
            ''' </summary>
            Public Const Position As Integer = 16

        End Class
    End Class
End Namespace
