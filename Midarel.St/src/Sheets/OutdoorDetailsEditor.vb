' Binds one outdoor-unit setting to a grid sheet. SetValue copies the entity into the cells,
' GetValue reads the cells back into an entity, and Register applies the sheet to the edited unit
' inside Settings. Most checks and previews first fill a clone with GetValue(clone) and wrap it in
' OutdoorDetails, so unsaved edits are taken into account while the edited entity stays untouched.
' Check runs its validations in a fixed order and stops at the first failure by throwing;
' InadequateInputException carries the cell that failed. Row visibility, set by SetVisibleRow from
' the capacity's combined model count, also decides which branch rows are validated and which read
' back as zero.
Imports System.Linq
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.Calculater
Imports Midarel.St.Connects
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Entity
Imports Midarel.St.Extensions
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control

Namespace Sheets
  ''' <summary>
  ''' Edits one outdoor unit on a sheet. Column 0 holds the values. Column 1 of row 3 is the
  ''' auto-capacity checkbox, column 2 of rows 3 to 5 holds the priority checkboxes, and column 3
  ''' shows the unit marks. Rows are addressed through the Rows constants, columns by literal
  ''' index.
  ''' </summary>
  Public Class OutdoorDetailsEditor
    Inherits AbstractSheets

    ''' <summary>
    ''' Row indexes of the sheet. The code below addresses rows through these names.
    ''' </summary>
    Class Rows
      ''' <summary>
      ''' Several loops and Case ranges run from one of these constants to another, so the values
      ''' must stay contiguous and in this order. ActualMainPipeLength through HightAD forms the
      ''' length block. Within it, the Actual and Equivalent groups must keep the same internal
      ''' order, because CalculateEquivalentLength moves from one group to the other by a fixed
      ''' offset.
      ''' </summary>
      Public Const RefrigerantNo = 0
      Public Const Name = 1
      Public Const UnitType = 2
      Public Const CapacityNo = 3
      Public Const SinglePhaseSelection = 4
      Public Const Thailand = 5
      Public Const UseHighHeatingMode = 6
      Public Const MaxSelectionRate = 7
      Public Const HotWaterSimultaneity = 8
      Public Const IndoorSelectionMode = 9
      Public Const CoolingWetForFAIntake = 10
      Public Const HeatingDryForFAIntake = 11
      Public Const CentralSystem = 12
      Public Const OutdoorUnitPos = 13
      Public Const PowerSupply = 14
      Public Const ActualMainPipeLength = 15
      Public Const EquivalentMainPipeLength = 16
      ''' <summary>
      ''' Each actual T-shape row maps to the equivalent row two positions later. For example,
      ''' ActualTShapeLB (18) maps to 18 + (19 - 17) = 20, which is EquivalentTShapeLB.
      ''' </summary>
      Public Const ActualTShapeLA = 17
      Public Const ActualTShapeLB = 18
      Public Const EquivalentTShapeLA = 19
      Public Const EquivalentTShapeLB = 20
      ''' <summary>
      ''' The actual outdoor rows map to the equivalent outdoor rows by adding 4. For example,
      ''' ActualOutdoorLc (23) maps to 27, which is EquivalentOutdoorLc.
      ''' </summary>
      Public Const ActualOutdoorLa = 21
      Public Const ActualOutdoorLb = 22
      Public Const ActualOutdoorLc = 23
      Public Const ActualOutdoorLd = 24
      Public Const EquivalentOutdoorLa = 25
      Public Const EquivalentOutdoorLb = 26
      Public Const EquivalentOutdoorLc = 27
      Public Const EquivalentOutdoorLd = 28
      Public Const HightAB = 29
      Public Const HightAC = 30
      Public Const HightAD = 31
    End Class

    ''' <summary>
    ''' _equipment is fixed by the constructor. _equipmentInfo and _vendorInfo are looked up once in
    ''' Initialize and then decide which optional checkboxes and rows this sheet offers.
    ''' </summary>
    Private _equipment As Midarel.Entity.EquipmentEntity
    Private _equipmentInfo As EquipmentInformation
    Private _vendorInfo As VendorInformation
    ''' <summary>
    ''' This field can be Nothing before Register runs; Register then creates a new setting with a
    ''' fresh unit number and adds it to Settings.OutdoorSettings.
    ''' </summary>
    Private _editOutdoor As Midarel.Entity.OutdoorSetting
    ''' <summary>編集対象の室外機設定を取得または設定する。</summary>
    Public Property EditOutdoor As Midarel.Entity.OutdoorSetting
      Get
        Return _editOutdoor
      End Get
      Set(value As Midarel.Entity.OutdoorSetting)
        ' Assigning a unit refreshes the hot-water row at once through InitializeSheetLayout. It
        ' does not load any cell values; SetValue does that.
        _editOutdoor = value
        InitializeSheetLayout()
      End Set
    End Property

    ''' <summary>
    ''' These are the checkbox editors captured from column 2 at start-up. They are kept so that
    ''' SetPriorityCheckboxVisible can put them back after replacing them with the blank label
    ''' editor.
    ''' </summary>
    Private _highEfficiencyEditor As GridEditor
    Private _singlePhaseEditor As GridEditor
    Private _thailandModelEditor As GridEditor
    Private _blankEditor As LabelEditor

    Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
      MyBase.New(sheets, settings)
      _equipment = equipment

      ' Initialize reads _equipment, so the field must be assigned before this call.
      Initialize()
    End Sub

    Private Sub Initialize()
      Dim infoManager As New EquipmentInformationManager
      ' The equipment information depends on the equipment's frequency and customer. It decides
      ' the high-efficiency caption and which priority checkboxes exist for each unit type.
      _equipmentInfo = infoManager.GetInformation(_equipment.Frequency, _equipment.Customer)

      ' The high-efficiency checkbox caption comes from a message ID in the equipment information.
      ' The editor is fetched, relabelled and assigned back to the cell before it is captured, so
      ' the stored editor carries the new caption.
      Dim editor As CheckBoxEditor = Sheets.Cells(2, Rows.CapacityNo).Editor
      editor.Text = Sheets.MessageManager.GetMessage(_equipmentInfo.HighEfficiencyMessageID)
      Sheets.Cells(2, Rows.CapacityNo).Editor = editor
      _highEfficiencyEditor = Sheets.Cells(2, Rows.CapacityNo).Editor
      _singlePhaseEditor = Sheets.Cells(2, Rows.SinglePhaseSelection).Editor
      _thailandModelEditor = Sheets.Cells(2, Rows.Thailand).Editor

      _blankEditor = New LabelEditor

      Dim vendorManager As New VendorInformationManager
      _vendorInfo = vendorManager.GetInformation(Settings.Vendor)
      ' The high heating row exists only for vendors that use it. For other vendors it is hidden
      ' for the whole life of this editor.
      Sheets.Rows(Rows.UseHighHeatingMode).Hidden = Not _vendorInfo.UseHighHeatingMode
    End Sub

    Private Sub InitializeSheetLayout()
      ' When no indoor model is found, or its capacity is empty, the hot-water row is hidden and
      ' OutdoorDetails is not built. Otherwise the row is enabled only when the details report a
      ' connected hot water module.
      Dim indoorModel = _equipment.GetIndoorModel(27)
      If indoorModel Is Nothing OrElse indoorModel.Capacity.IsEmpty() Then
        Sheets.Rows(Rows.HotWaterSimultaneity).Hidden = True
        Return
      End If

      Dim details = New Entity.OutdoorDetails(_editOutdoor, Settings, _equipment)
      Sheets.Rows(Rows.HotWaterSimultaneity).Enabled = details.IsConnectedHotWaterModule()
    End Sub

    Public Sub Check()
      ' ManualInput commits any cell still being edited, so every read below sees the latest
      ' input. The unit-type and high-heating checks run before the field checks. Pipe lengths are
      ' checked only when the option is on. Because each failure throws, only the first problem
      ' found is reported.
      Sheets.ManualInput()
      CheckChangingUnitType()
      CheckHighHeating()

      Dim unitNameRuleChecker As New OutdoorUnitNameRule(Settings)
      ' The unit's own number is passed together with the typed name. A False result is reported
      ' as a duplicate-name warning on the name cell.
      If Not unitNameRuleChecker.IsChangeable(_editOutdoor.No, Sheets.GetText(0, Rows.Name)) Then
        Throw New InadequateInputException(MessageID.UnitNameDuplicateWarning, Sheets, 0, Rows.Name)
      End If

      If String.IsNullOrEmpty(Sheets.GetText(0, Rows.UnitType)) Then
        Throw New InadequateInputException(MessageID.SelectionRequired, Sheets, 0, Rows.UnitType)
      End If

      If String.IsNullOrEmpty(Sheets.GetText(0, Rows.CapacityNo)) Then
        Throw New InadequateInputException(MessageID.SelectionRequired, Sheets, 0, Rows.CapacityNo)
      End If

      ' A max selection rate of -1 is treated as no selection, here and in CheckSelectedCapacity.
      If Sheets.GetValue(Of Integer)(0, Rows.MaxSelectionRate) = -1 Then
        Throw New InadequateInputException(MessageID.ValueRequired, Sheets, 0, Rows.MaxSelectionRate)
      End If

      If Settings.OptionSetting.Specify.OutdoorPipeLengthCheck Then
        CheckPipeDiff()
      End If

      CheckConnectingRule()
      CheckCentralControllerRule()
    End Sub

    Private Sub CheckChangingUnitType()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim capacityNo = Sheets.GetValue(Of UnitTypes)(0, Rows.CapacityNo)

      Dim capacity = _equipment.GetOutdoorCapacity(unitType, capacityNo)
      Dim highHeatingMode = Sheets.GetValue(Of Boolean)(0, Rows.UseHighHeatingMode)

      ' Checks whether any other outdoor unit uses high heating mode. Units are matched by No, so
      ' the edited unit is left out even when it is already stored in Settings.
      Dim hasOtherHighHeating = _
        Settings.OutdoorSettings _
        .Where(Function(o) Not o.No = _editOutdoor.No) _
        .Any(Function(o) o.UseHighHeatingMode)
      Dim rule = TemperatureLocalRule.Create(Settings, _equipment)
      ' High heating counts as in use when this sheet's checkbox is ticked or another unit uses
      ' it; If(highHeatingMode, True, hasOtherHighHeating) equals highHeatingMode OrElse
      ' hasOtherHighHeating. The capacity is checked against the indoor units already connected to
      ' this outdoor unit.
      Dim match = rule.IsChangeableCapacity( _
        capacity, If(highHeatingMode, True, hasOtherHighHeating), _editOutdoor.ConnectedIndoor)
      If Not match.IsMatch Then
        ' IsOver selects the over or under wording. The number in the message is the cooling value
        ' when one is present, and otherwise the heating value.
        Dim mID As MessageID = If(match.IsOver, MessageID.CombinationConditionOver, MessageID.CombinationConditionUnder)
        Dim value As Decimal = If(match.Cooling IsNot Nothing, match.Cooling.Value, match.Heating.Value)
        Throw New ApplicationException(Sheets.MessageManager.GetMessage(mID, value))
      End If
    End Sub

    Private Sub CheckHighHeating()
      Dim isHighHeatingMode = Sheets.GetValue(Of Boolean)(0, Rows.UseHighHeatingMode)
      Dim changer As New HighHeatingChanger(Settings, _equipment, Sheets.MessageManager)
      ' The change is judged against the checkbox state now on the sheet, not the stored flag. A
      ' refusal becomes a plain ApplicationException with the warning text.
      If Not changer.CanChange(_editOutdoor, isHighHeatingMode) Then
        Throw New ApplicationException(Sheets.MessageManager.GetMessage(MessageID.HighHeatingChangeWarning))
      End If
    End Sub

    Private Sub CheckPipeDiff()
      Dim horsepowerManager As New AllowableManager

      Dim unitType = Sheets.GetValue(Of Integer)(0, Rows.UnitType)
      ' Horsepower, capacity name, phase and the height between indoor units all come from a clone
      ' filled with the current cells. Unsaved edits therefore count, and _editOutdoor is left
      ' untouched.
      Dim clonedOutdoor = _editOutdoor.Clone()
      GetValue(clonedOutdoor)
      Dim details = New Entity.OutdoorDetails(clonedOutdoor, Settings, _equipment)
      Dim horsepower = details.HorsePower

      ' The order of these checks decides which cell is reported when several are wrong: main
      ' equivalent length, main actual length, branch rows, sums to the furthest unit, and then
      ' heights.
      CheckMainEquivalentLength(unitType, details.CapacityName, details.IsConnectedPmv(), details.PhaseSystem, horsepower, details.GetHeightBetweenIndoor(), details.IndoorSelectionMode)
      CheckMainActualLength(unitType, details.IsConnectedPmv(), horsepower, details.GetHeightBetweenIndoor(), details.IndoorSelectionMode, details.IsCoolingOnly())
      CheckTShapeLength(unitType, horsepower, details.ContainsOverBoundaryDxIFRA())
      CheckLengthFurthestOutdoor(unitType, horsepower)
      CheckHeightBetweenOutdoor(unitType, horsepower)
    End Sub

    ''' <summary>
    ''' A maximum of zero or less means no limit applies, and the whole check is skipped, including
    ''' the minimum. A value of 0 is rejected as missing. Example: with a maximum of 100, 120 fails
    ''' at once, while 80 then goes on to the optional minimum.
    ''' </summary>
    Private Sub CheckMainEquivalentLength(ByVal unitType As Integer, ByVal capacityName As String, ByVal pmvConnected As Boolean, ByVal phase As PhaseSystem, ByVal horsepower As Double, ByVal indoorBetweenHightDiff As Double, selectionMode As IndoorSelectionMode)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetMaxMainLength(unitType, capacityName, pmvConnected, phase, horsepower, indoorBetweenHightDiff, selectionMode)
      If maxLength <= 0 Then Return
      Dim value = Sheets.GetValue(Of Double)(0, Rows.EquivalentMainPipeLength)
      If value = 0 OrElse value > maxLength Then
        Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.EquivalentMainPipeLength)
      End If

      ' The minimum depends on the heating temperature and the temperature unit. When present it
      ' is a pair: the limit, and a caption used in the message along with the temperature mark,
      ' the limit and the length mark. When absent, EmptyAction does nothing.
      Dim minLength = manager.GetMinMainLength(unitType, selectionMode, Convert.ToDouble(Settings.SystemSetting.HeatingTemperature.Value), Settings.OptionSetting.View.TemperatureUnit)
      minLength.Match( _
        Sub(min)
          Dim minimumValue = min.Item1
          Dim minimumValueCaption = min.Item2
          If value < minimumValue Then
            Throw New InadequateInputException(Sheets.MessageManager.GetMessage(MessageID.MinLengthOutOfBounds, minimumValueCaption, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.TemperatureUnit), minimumValue, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.LengthUnit)), Sheets, 0, Rows.EquivalentMainPipeLength)
          End If
        End Sub, Maybe.EmptyAction)

    End Sub

    Private Sub CheckMainActualLength(ByVal unitType As Integer, ByVal pmvConnected As Boolean, ByVal horsepower As Double, ByVal indoorBetweenHightDiff As Double, selectionMode As IndoorSelectionMode, coolingOnly As Boolean)
      ' Unlike the equivalent check, a zero actual length is rejected before the limit is fetched.
      ' It therefore fails even when no maximum applies.
      Dim value = Sheets.GetValue(Of Double)(0, Rows.ActualMainPipeLength)
      If value = 0 Then Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualMainPipeLength)

      Dim manager As New AllowableManager
      Dim maxLength = manager.GetMaxMainActualLength(unitType, pmvConnected, horsepower, indoorBetweenHightDiff, selectionMode)
      If maxLength <= 0 Then Return
      If maxLength < value Then
        Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualMainPipeLength)
      End If

      ' The optional minimum here depends on the selection mode and on whether the unit is cooling
      ' only. It uses the same out-of-bounds message as the maximum.
      Dim minLength = manager.GetMinMainActualLength(unitType, selectionMode, coolingOnly)
      minLength.Match( _
        Sub(min)
          If value < min Then
            Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualMainPipeLength)
          End If
        End Sub, Maybe.EmptyAction)
    End Sub

    Private Sub CheckTShapeLength(ByVal unitType As Integer, ByVal horsepower As Double, ByVal dxIFRA As Boolean)
      Dim manager As New AllowableManager
      ' All eight outdoor branch rows, actual and equivalent La to Ld (rows 21 to 28), are checked
      ' against this one limit. Hidden rows are skipped, so a two-model combination checks only La
      ' and Lb. A zero in a visible row fails.
      Dim maxLength = manager.GetLengthMaxOutdoor(unitType, horsepower, dxIFRA)
      If maxLength <= 0 Then Return

      For row = Rows.ActualOutdoorLa To Rows.EquivalentOutdoorLd
        If Sheets.Rows(row).Hidden Then Continue For
        Dim value = Sheets.GetValue(Of Double)(0, row)
        If value = 0 OrElse value > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, row)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Adds up the path from the first branch to each further unit and checks it against one limit.
    ''' The error is placed on the last segment of the failing path. LA's visibility gates the LA+Lb
    ''' and LA+Lc sums, and LB's visibility gates the LA+LB+Lc and LA+LB+Ld sums. Example: LA 10, LB
    ''' 5 and Lc 40 against a maximum of 50 gives 55, which fails on Lc.
    ''' </summary>
    Private Sub CheckLengthFurthestOutdoor(unitType As Integer, horsepower As Double)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetLengthFurthestOutdoor(unitType, horsepower)
      If maxLength <= 0 Then Return

      If Not Sheets.Rows(Rows.ActualTShapeLA).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.ActualOutdoorLb)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualOutdoorLb)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.ActualOutdoorLc)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualOutdoorLc)
        End If
      End If
      If Not Sheets.Rows(Rows.EquivalentTShapeLA).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.EquivalentOutdoorLb)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.EquivalentOutdoorLb)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.EquivalentOutdoorLc)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.EquivalentOutdoorLc)
        End If
      End If
      If Not Sheets.Rows(Rows.ActualTShapeLB).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLB) + Sheets.GetValue(Of Double)(0, Rows.ActualOutdoorLc)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualOutdoorLc)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.ActualTShapeLB) + Sheets.GetValue(Of Double)(0, Rows.ActualOutdoorLd)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.ActualOutdoorLd)
        End If
      End If
      If Not Sheets.Rows(Rows.EquivalentTShapeLB).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLB) + Sheets.GetValue(Of Double)(0, Rows.EquivalentOutdoorLc)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.EquivalentOutdoorLc)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLA) + Sheets.GetValue(Of Double)(0, Rows.EquivalentTShapeLB) + Sheets.GetValue(Of Double)(0, Rows.EquivalentOutdoorLd)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, Rows.EquivalentOutdoorLd)
        End If
      End If
    End Sub

    Private Sub CheckHeightBetweenOutdoor(ByVal unitType As Integer, ByVal horsepower As Double)
      Dim manager As New AllowableManager
      ' Only an upper bound applies to heights: zero is accepted, and hidden height rows are
      ' skipped.
      Dim maxLength = manager.GetHeightBetweenOutdoor(unitType, horsepower)
      If maxLength <= 0 Then Return

      For row = Rows.HightAB To Rows.HightAD
        If Sheets.Rows(row).Hidden Then Continue For
        Dim value = Sheets.GetValue(Of Double)(0, row)
        If value > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, row)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Returns Unknown while the unit type, capacity or max selection rate is still -1. Returns OK
    ''' without further checks when auto capacity (column 1) is ticked and no indoor units are
    ''' connected. Otherwise OutdoorDetails judges the sheet's unit type, capacity and rate against
    ''' a clone holding the current cells.
    ''' </summary>
    Public Function CheckSelectedCapacity() As ConnectingResult
      Sheets.ManualInput()

      Dim unitType = Sheets.GetValue(Of Integer)(0, Rows.UnitType)
      If unitType = -1 Then Return ConnectingResult.Unknown

      Dim outdoor = EditOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, Rows.CapacityNo)
      If onlyMaster AndAlso details.ConnectedIndoorNo.Count = 0 Then Return ConnectingResult.OK

      Dim capacityNo = Sheets.GetValue(Of Integer)(0, Rows.CapacityNo)
      If capacityNo = -1 Then Return ConnectingResult.Unknown

      Dim indoorReconnect = Sheets.GetValue(Of Integer)(0, Rows.MaxSelectionRate)
      If indoorReconnect = -1 Then Return ConnectingResult.Unknown

      Return details.IsChangeCapacity(unitType, capacityNo, indoorReconnect)
    End Function

    Public Function CheckSelectedDivideCapacity() As Boolean
      Sheets.ManualInput()

      Dim unitType = Sheets.GetValue(Of Integer)(0, Rows.UnitType)
      ' Without a unit type there is nothing to divide, so the result is False. Otherwise
      ' OutdoorDetails checks the capacity split on a clone of the current cells.
      If unitType = -1 Then Return False

      Dim outdoor = EditOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

      Return details.CheckDivideCapacity()
    End Function

    Private Sub CheckConnectingRule()
      Try
        ' The first delegate writes the sheet into _editOutdoor itself rather than into a clone,
        ' so if the checker invokes it, running this check updates the edited unit.
        Dim checker As New ConnectingChecker(Settings, _equipment, _
                                             Function()
                                               GetValue(_editOutdoor)
                                               Return True
                                             End Function, _
                                             Function()
                                               Return True
                                             End Function, _
         Function()
           Return False
         End Function)

        ' These values are read from _editOutdoor before checker.Check() runs. Specific indoor
        ' integrity is skipped when the sheet's selection mode differs from the stored one, or
        ' when the unit type changes and the details report one-by-one indoor connection.
        Dim actualIndoorSelection = _editOutdoor.IndoorSelectionMode
        Dim sheetIndoorSelection = Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
        Dim actualUnitType = _editOutdoor.UnitType
        Dim changingUnitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
        Dim details = New OutdoorDetails(_editOutdoor, Settings, _equipment)
        checker.IgnoreSpecificIndoorIntegrity = actualIndoorSelection <> sheetIndoorSelection OrElse (actualUnitType <> changingUnitType AndAlso details.IndoorOneByOne)

        checker.Check()
      Catch ex As ExceedPowerException
        ' Only ExceedPowerException is turned into an input error, placed on the capacity cell;
        ' any other exception passes through unchanged.
        Throw ExceedPowerToInputExceptionConverter.Convert(ex, Sheets, 0, Rows.CapacityNo)
      End Try
    End Sub

    Private Sub CheckCentralControllerRule()
      ' The wiring-system check runs on a clone holding the sheet values. Success does nothing,
      ' and a failure rethrows the exception it returned.
      Dim eo = _editOutdoor.Clone()
      GetValue(eo)

      IntegrityChecker.CheckIndoorOfWiringSystem(eo, Settings, 0, Nothing, Nothing, Nothing).Match(Sub()

                                                                                                   End Sub,
        Sub(ex) Throw ex)
    End Sub

    ''' <summary>
    ''' Ticks auto capacity for a moment so the clone read by GetValue has CapacityAuto set, which
    ''' lets UpdateSelectedCapacity pick a capacity. If that result is not OK, the capacity from
    ''' GetCapacityAsFarAsRequestable is used, or the stored CapacityNo when none is found. The
    ''' user's checkbox state is then restored, the number is written to the cell, and the controls
    ''' are refreshed with the original auto state.
    ''' </summary>
    Public Sub ChangeSelectingCapacity()
      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, Rows.CapacityNo)
      If Not onlyMaster Then
        Sheets.SetValue(1, Rows.CapacityNo, True)
      End If

      Dim outdoor = _editOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New OutdoorDetails(outdoor, Settings, _equipment)
      Dim result = details.UpdateSelectedCapacity()
      If result <> ConnectingResult.OK Then
        details.CapacityNo = details.GetCapacityAsFarAsRequestable() _
                              .GetOrElse(Function(c) c.No, _editOutdoor.CapacityNo)
      End If

      If Not onlyMaster Then
        Sheets.SetValue(1, Rows.CapacityNo, False)
      End If

      Sheets.SetValue(0, Rows.CapacityNo, details.CapacityNo)
      ChangeCapacityControl(onlyMaster)
    End Sub

    Public Sub ChangeCapacityControl()
      ' Uses the auto-capacity checkbox in column 1 as the current state.
      Dim isAuto = Sheets.GetValue(Of Boolean)(1, Rows.CapacityNo)
      ChangeCapacityControl(isAuto)
    End Sub

    ''' <summary>
    ''' When the selection mode is AutoFixed, auto capacity is forced on and the checkbox locked,
    ''' and isAuto is overwritten so the rest follows it. With auto on, the capacity combo is
    ''' disabled and the max selection rate is enabled; with auto off, the reverse. Each priority
    ''' checkbox is usable only in auto mode and for unit types that show it. Otherwise it is also
    ''' unticked, so GetValue reads False.
    ''' </summary>
    Public Sub ChangeCapacityControl(ByVal isAuto As Boolean)
      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode)

      If selectionMode.AutoFixed() Then
        Sheets.Cells(1, Rows.CapacityNo).Enabled = False
        Sheets.SetValue(1, Rows.CapacityNo, True)
        isAuto = True
      Else
        Sheets.Cells(1, Rows.CapacityNo).Enabled = True
      End If

      ' The FA intake temperature cells can be edited only in AllFAIntake mode.
      Sheets.Cells(0, Rows.CoolingWetForFAIntake).Enabled = selectionMode = IndoorSelectionMode.AllFAIntake
      Sheets.Cells(0, Rows.HeatingDryForFAIntake).Enabled = selectionMode = IndoorSelectionMode.AllFAIntake
      Sheets.Cells(0, Rows.CapacityNo).Enabled = Not isAuto
      Sheets.Cells(0, Rows.MaxSelectionRate).Enabled = isAuto

      If UseHighEfficiency(isAuto) Then
        Sheets.Cells(2, Rows.CapacityNo).Enabled = True
      Else
        Sheets.Cells(2, Rows.CapacityNo).Enabled = False
        Sheets.SetValue(2, Rows.CapacityNo, False)
      End If

      If UseSinglePhaseSelection(isAuto) Then
        Sheets.Cells(2, Rows.SinglePhaseSelection).Enabled = True
      Else
        Sheets.Cells(2, Rows.SinglePhaseSelection).Enabled = False
        Sheets.SetValue(2, Rows.SinglePhaseSelection, False)
      End If

      If UseThailandModel(isAuto) Then
        Sheets.Cells(2, Rows.Thailand).Enabled = True
      Else
        Sheets.Cells(2, Rows.Thailand).Enabled = False
        Sheets.SetValue(2, Rows.Thailand, False)
      End If

      ' In manual mode the max selection rate cell is disabled but still filled. The value is
      ' computed from the current sheet values and fitted into the combo's range.
      If Not isAuto Then
        Dim outdoor = EditOutdoor.Clone()
        GetValue(outdoor)
        Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

        SetMaxSelectionValue(details.MaxSelection)
      End If
    End Sub

    Public Sub ChangeHighHeatingEnabled()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      ' The vendor decides, per unit type, whether high heating can be changed. Disabling the row
      ' also clears the flag so no hidden True is stored.
      Sheets.Rows(Rows.UseHighHeatingMode).Enabled = _vendorInfo.HighHeatingModeEnabled(unitType)
      If Not Sheets.Rows(Rows.UseHighHeatingMode).Enabled Then
        Sheets.SetValue(0, Rows.UseHighHeatingMode, False)
      End If
    End Sub

    Public Sub ChangeIndoorSelectionModeEnabled()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)

      Sheets.Rows(Rows.IndoorSelectionMode).Hidden = Not _equipment.IndoorSelectionModeEnabled(unitType)

      ' Dxから0～10Vに切り替えるボタンを使用できない場合、アイテムを削除
      Dim editor As RadioGroupEditor = Sheets.Rows(Rows.IndoorSelectionMode).Editor.DeepClone()
      If Not _equipment.DxIF0to10ModeEnabled(unitType) Then
        editor.Items.RemoveAt(editor.Items.Count - 1)
      End If
      Sheets.Cells(0, Rows.IndoorSelectionMode).Editor = editor

      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
      ' The current mode is kept only when the unit type supports it; every other case becomes
      ' Invalid. GetValue and SetCapacityCombo use the same mapping, so a change to one should be
      ' matched in the others.
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          selectionMode = If(_equipment.AllFAIntakeModeEnabled(unitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          selectionMode = If(_equipment.DxIF0to10ModeEnabled(unitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          selectionMode = IndoorSelectionMode.Invalid
      End Select
      Sheets.SetValue(0, Rows.IndoorSelectionMode, selectionMode)
    End Sub

    ''' <summary>
    ''' True only in auto mode for unit types whose equipment information shows the high-efficiency
    ''' option. The two functions below follow the same rule for their own checkboxes.
    ''' </summary>
    Private Function UseHighEfficiency(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfHighEfficiency(unitType)
      Return result
    End Function

    Private Function UseSinglePhaseSelection(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfSinglePhaseSelection(unitType)
      Return result
    End Function

    Private Function UseThailandModel(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfThailandModel(unitType)
      Return result
    End Function

    Public Sub ChangeSheetStyle()
      Try
        ' BeginUpdate and EndUpdate are paired through Finally, so the sheet resumes updating even
        ' if one of the style steps throws.
        Sheets.BeginUpdate()

        ChangeCellDigits()
        ChangeUnits()
        ChangeInputLimit()
        ChangeRequiredField()
      Finally
        Sheets.EndUpdate()
      End Try
    End Sub
    Private Sub ChangeCellDigits()
      Dim rowList = New List(Of Integer)
      For row = Rows.ActualMainPipeLength To Rows.HightAD Step 1
        rowList.Add(row)
      Next

      ' The integer part always has at least one digit. DecimalDigit adds that many fraction zeros
      ' through PadLeft; for example, 2 gives "########0.00", and 0 adds no decimal point.
      Dim digits = "########0"
      If Settings.OptionSetting.View.DecimalDigit <> 0 Then
        digits &= "." & "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0"c)
      End If
      For Each row In rowList
        Dim editor As NumberEditor = Sheets.Cells(0, row).Editor
        ' NumberFormat is rebuilt with only the digit pattern changed. The prefixes, suffixes,
        ' zero text and null text are copied from the current editor.
        editor.DisplayFormat = New NumberFormat(digits, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
        editor.Format = New NumberFormat(digits, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
        Sheets.Cells(0, row).Editor = editor

        Select Case row
          ' The equivalent-length cells can be edited only while EquivalentFactorCheck is off.
          Case Rows.EquivalentMainPipeLength, Rows.EquivalentTShapeLA, Rows.EquivalentTShapeLB, Rows.EquivalentOutdoorLa, Rows.EquivalentOutdoorLb, Rows.EquivalentOutdoorLc, Rows.EquivalentOutdoorLd
            Sheets.Cells(0, row).Enabled = Not Settings.OptionSetting.Specify.EquivalentFactorCheck
        End Select
      Next
    End Sub

    Private Sub ChangeUnits()
      Dim view = Settings.OptionSetting.View

      ' Maps each unit enum value to the column-3 cells that show its mark, then writes the marks.
      ' The temperature mark goes to the two FA intake rows, and the length mark to every row from
      ' the main pipe to HightAD.
      Dim positions = New GenericMultiMap(Of System.Enum, Position)
      ' 気温
      positions.Add(view.TemperatureUnit, New Position(3, Rows.CoolingWetForFAIntake))
      positions.Add(view.TemperatureUnit, New Position(3, Rows.HeatingDryForFAIntake))
      ' 長さ
      For row = Rows.ActualMainPipeLength To Rows.HightAD
        positions.Add(view.LengthUnit, New Position(3, row))
      Next

      For Each unit In positions.Keys
        For Each pos As Position In positions(unit)
          Sheets.SetText(pos.Column, pos.Row, PhysicalUnitStrings.GetMark(unit))
        Next
      Next
    End Sub

    Private Sub ChangeInputLimit()
      Dim manager As New TemperatureDefaultsManager
      ' The minimum and maximum of the two FA intake temperature editors come from the temperature
      ' defaults for the current settings. The editors are assigned back so the new limits take
      ' effect.
      Dim defaults = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
      Dim coolingWet As NumberEditor = Sheets.Cells(0, Rows.CoolingWetForFAIntake).Editor
      coolingWet.MinValue = defaults.FAIntake.CoolingWet.Minimum.ToDecimal()
      coolingWet.MaxValue = defaults.FAIntake.CoolingWet.Maximum.ToDecimal()
      Sheets.Cells(0, Rows.CoolingWetForFAIntake).Editor = coolingWet
      Dim heatingDry As NumberEditor = Sheets.Cells(0, Rows.HeatingDryForFAIntake).Editor
      heatingDry.MinValue = defaults.FAIntake.HeatingDry.Minimum.ToDecimal()
      heatingDry.MaxValue = defaults.FAIntake.HeatingDry.Maximum.ToDecimal()
      Sheets.Cells(0, Rows.HeatingDryForFAIntake).Editor = heatingDry
    End Sub

    Public Sub ChangeRequiredField()
      ' Every row header is visited, so required rows gain the suffix and all others lose it.
      ' Calling this again after an option change brings the captions in line.
      Dim rowIndexes = GetRequiredFieldRowIndexes()

      Dim headerHelper As New SheetHeaderHelper

      For row = 0 To Sheets.MaxRows - 1
        Dim rowHeader = Sheets.RowHeaders(0, row)
        If rowIndexes.Contains(row) Then
          rowHeader.Caption = headerHelper.AddRequiredFieldsSuffix(rowHeader.Caption)
        Else
          rowHeader.Caption = headerHelper.RemoveRequiredFieldsSuffix(rowHeader.Caption)
        End If
      Next
    End Sub

    Private Function GetRequiredFieldRowIndexes() As IList(Of Integer)
      Dim rowList = New List(Of Integer)

      ' Unit type, capacity and max selection rate are always required. With the pipe-length check
      ' on, every row from ActualMainPipeLength to HightAD is required too. The main pipe rows are
      ' added twice, which does not matter because membership is tested with Contains.
      rowList.Add(Rows.UnitType)
      rowList.Add(Rows.CapacityNo)
      rowList.Add(Rows.MaxSelectionRate)

      If Settings.OptionSetting.Specify.OutdoorPipeLengthCheck Then
        rowList.Add(Rows.EquivalentMainPipeLength)
        rowList.Add(Rows.ActualMainPipeLength)
        For row = Rows.ActualMainPipeLength To Rows.HightAD Step 1
          rowList.Add(row)
        Next
      End If

      Return rowList

    End Function

    Public Function IsPipeLengthPosition(ByVal position As Position) As Boolean
      ' Only the row is tested; the column is ignored. The true cases are the main, T-shape and
      ' outdoor branch rows, actual and equivalent, and exclude the height rows.
      Select Case position.Row
        Case Rows.ActualMainPipeLength, Rows.EquivalentMainPipeLength
          Return True
        Case Rows.ActualTShapeLA To Rows.ActualTShapeLB, Rows.EquivalentTShapeLA To Rows.EquivalentTShapeLB
          Return True
        Case Rows.ActualOutdoorLa To Rows.ActualOutdoorLd, Rows.EquivalentOutdoorLa To Rows.EquivalentOutdoorLd
          Return True
        Case Else
          Return False
      End Select
    End Function

    Public Function IsHeightPosition(ByVal position As Position) As Boolean
      Select Case position.Row
        Case Rows.HightAB To Rows.HightAD
          Return True
        Case Else
          Return False
      End Select
    End Function

    ''' <summary>
    ''' For an actual-length row, writes actual multiplied by EquivalentFactor into the matching
    ''' equivalent row. Returns True only when that changes the cell. Example: with a factor of 1.5,
    ''' a value of 10 in ActualOutdoorLb (22) writes 15 into row 26. Any other row leaves the sheet
    ''' unchanged and returns False.
    ''' </summary>
    Public Function CalculateEquivalentLength(ByVal position As Position) As Boolean
      Dim equivalentRow = -1
      Select Case position.Row
        Case Rows.ActualMainPipeLength
          equivalentRow = Rows.EquivalentMainPipeLength
        Case Rows.ActualTShapeLA To Rows.ActualTShapeLB
          equivalentRow = position.Row + (Rows.EquivalentTShapeLA - Rows.ActualTShapeLA)
        Case Rows.ActualOutdoorLa To Rows.ActualOutdoorLd
          equivalentRow = position.Row + (Rows.EquivalentOutdoorLa - Rows.ActualOutdoorLa)
      End Select

      Dim result As Boolean
      If equivalentRow > -1 Then
        Dim rate = Convert.ToDouble(Settings.OptionSetting.Specify.EquivalentFactor)
        Dim actualValue As Double = Sheets.GetValue(Of Double)(position)
        Dim conversionValue = actualValue * rate
        Dim existing As Double = Sheets.GetValue(Of Double)(position.Column, equivalentRow)
        If existing <> conversionValue Then
          Sheets.SetValue(0, equivalentRow, conversionValue)
          result = True
        End If
      End If

      Return result
    End Function

    Public Sub Clear()

      ' The Delete key action runs first. Each cell is then set to its empty state: -1 for no
      ' selection in the unit type and capacity combos, auto capacity ticked, priorities unticked,
      ' and lengths and heights set to zero.
      Sheets.KeyAction(GrapeCity.Win.ElTabelle.KeyAction.Delete)
      Sheets.SetValue(0, Rows.RefrigerantNo, String.Empty)
      Sheets.SetValue(0, Rows.Name, String.Empty)
      Sheets.SetValue(0, Rows.UnitType, -1)
      Sheets.SetValue(0, Rows.CapacityNo, -1)
      Sheets.SetValue(1, Rows.CapacityNo, 1)
      Sheets.SetValue(2, Rows.CapacityNo, False)
      Sheets.SetValue(2, Rows.SinglePhaseSelection, False)
      Sheets.SetValue(2, Rows.Thailand, False)
      Sheets.SetValue(0, Rows.CentralSystem, String.Empty)
      Sheets.SetValue(0, Rows.OutdoorUnitPos, 0)
      Sheets.SetValue(0, Rows.PowerSupply, 0)
      Sheets.SetValue(0, Rows.ActualMainPipeLength, 0)
      Sheets.SetValue(0, Rows.EquivalentMainPipeLength, 0)
      Sheets.SetValue(0, Rows.ActualTShapeLA, 0)
      Sheets.SetValue(0, Rows.ActualTShapeLB, 0)
      Sheets.SetValue(0, Rows.EquivalentTShapeLA, 0)
      Sheets.SetValue(0, Rows.EquivalentTShapeLB, 0)
      Sheets.SetValue(0, Rows.ActualOutdoorLa, 0)
      Sheets.SetValue(0, Rows.ActualOutdoorLb, 0)
      Sheets.SetValue(0, Rows.ActualOutdoorLc, 0)
      Sheets.SetValue(0, Rows.ActualOutdoorLd, 0)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLa, 0)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLb, 0)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLc, 0)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLd, 0)
      Sheets.SetValue(0, Rows.HightAB, 0)
      Sheets.SetValue(0, Rows.HightAC, 0)
      Sheets.SetValue(0, Rows.HightAD, 0)

      ' The capacity and max selection combos are replaced with empty, non-editable editors, and
      ' capacity is disabled until a unit type rebuilds it.
      Sheets.Cells(0, Rows.CapacityNo).Editor = New SuperiorComboEditor With {.Editable = False}
      Sheets.Cells(0, Rows.CapacityNo).Enabled = False
      Sheets.Cells(0, Rows.MaxSelectionRate).Editor = New SuperiorComboEditor With {.Editable = False}
    End Sub

    Public Sub GetValue()
      ' Writes the sheet straight into the edited unit, with no clone.
      GetValue(_editOutdoor)
    End Sub

    Public Sub GetValue(ByVal outdoor As Midarel.Entity.OutdoorSetting)
      outdoor.RefrigerantNo = Sheets.GetText(0, Rows.RefrigerantNo)
      outdoor.UnitName = Sheets.GetText(0, Rows.Name)
      outdoor.UnitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      outdoor.CapacityAuto = Sheets.GetValue(Of Boolean)(1, Rows.CapacityNo)
      ' A priority flag is stored only when the equipment information shows that checkbox for the
      ' unit type, so a ticked box that is not offered is ignored. PriorityKeys is rebuilt from
      ' scratch with the keys "SinglePhaseSelection" and "Thailand", which SetValue reads back.
      outdoor.PrioritySet = _
        If(_equipmentInfo.VisibleOfHighEfficiency(outdoor.UnitType), _
        Sheets.GetValue(Of Boolean)(2, Rows.CapacityNo), False)

      outdoor.PriorityKeys.Clear()
      If _equipmentInfo.VisibleOfSinglePhaseSelection(outdoor.UnitType) AndAlso Sheets.GetValue(Of Boolean)(2, Rows.SinglePhaseSelection) Then
        outdoor.PriorityKeys.Add("SinglePhaseSelection")
      End If
      If _equipmentInfo.VisibleOfThailandModel(outdoor.UnitType) AndAlso Sheets.GetValue(Of Boolean)(2, Rows.Thailand) Then
        outdoor.PriorityKeys.Add("Thailand")
      End If

      outdoor.CapacityNo = Sheets.GetValue(Of Integer)(0, Rows.CapacityNo)
      outdoor.UseHighHeatingMode = Sheets.GetValue(Of Boolean)(0, Rows.UseHighHeatingMode)
      outdoor.MaxSelectionRate = Sheets.GetValue(Of Integer)(0, Rows.MaxSelectionRate)
      outdoor.HotWaterSimultaneity = Sheets.GetValue(Of Boolean)(0, Rows.HotWaterSimultaneity)

      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          outdoor.IndoorSelectionMode = If(_equipment.AllFAIntakeModeEnabled(outdoor.UnitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          outdoor.IndoorSelectionMode = If(_equipment.DxIF0to10ModeEnabled(outdoor.UnitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          outdoor.IndoorSelectionMode = IndoorSelectionMode.Invalid
      End Select
      outdoor.CoolingWetForFAIntake = Sheets.GetValue(Of Double)(0, Rows.CoolingWetForFAIntake)
      outdoor.HeatingDryForFAIntake = Sheets.GetValue(Of Double)(0, Rows.HeatingDryForFAIntake)

      ' The wiring system is read through CellText after the current cell is moved to it. As a
      ' side effect, this call moves the sheet's current cell position.
      Sheets.CellPosition = New Position(0, Rows.CentralSystem)
      outdoor.WiringSystem = Sheets.CellText
      outdoor.PowerSupply = Sheets.GetValue(Of Integer)(0, Rows.PowerSupply)
      outdoor.ActualMainPipeLength = Sheets.GetValue(Of Double)(0, Rows.ActualMainPipeLength)
      outdoor.EquivalentMainPipeLength = Sheets.GetValue(Of Double)(0, Rows.EquivalentMainPipeLength)


      ' Hidden branch and height rows read as 0. Lengths for units outside the current combination
      ' are therefore cleared in the entity rather than kept from earlier edits.
      Dim getException As Func(Of Integer, Double) =
        Function(row As Integer) As Double
          Return If(Not Sheets.Rows(row).Hidden,
            Sheets.GetValue(Of Double)(0, row),
            0)
        End Function

      outdoor.TShapeLA.Actual = getException(Rows.ActualTShapeLA)
      outdoor.TShapeLB.Actual = getException(Rows.ActualTShapeLB)
      outdoor.TShapeLA.Equivalent = getException(Rows.EquivalentTShapeLA)
      outdoor.TShapeLB.Equivalent = getException(Rows.EquivalentTShapeLB)

      outdoor.OutdoorLa.Actual = getException(Rows.ActualOutdoorLa)
      outdoor.OutdoorLb.Actual = getException(Rows.ActualOutdoorLb)
      outdoor.OutdoorLc.Actual = getException(Rows.ActualOutdoorLc)
      outdoor.OutdoorLd.Actual = getException(Rows.ActualOutdoorLd)

      outdoor.OutdoorLa.Equivalent = getException(Rows.EquivalentOutdoorLa)
      outdoor.OutdoorLb.Equivalent = getException(Rows.EquivalentOutdoorLb)
      outdoor.OutdoorLc.Equivalent = getException(Rows.EquivalentOutdoorLc)
      outdoor.OutdoorLd.Equivalent = getException(Rows.EquivalentOutdoorLd)

      outdoor.HightAB = getException(Rows.HightAB)
      outdoor.HightAC = getException(Rows.HightAC)
      outdoor.HightAD = getException(Rows.HightAD)

    End Sub

    Public Function Register() As Boolean
      Dim unitType As UnitTypes
      Dim pmvConnected As Boolean? = Nothing
      Dim previousSelectionMode As IndoorSelectionMode? = Nothing
      ' For a new unit the locals keep their defaults: unitType is the enum's zero value and the
      ' two Nullable values are Nothing. The high-heating and selection-mode changers are then
      ' skipped, while the unit-type branch runs whenever the sheet's type differs from that zero
      ' value.
      If _editOutdoor Is Nothing Then
        _editOutdoor = New Midarel.Entity.OutdoorSetting
        _editOutdoor.No = Settings.OutdoorSettings.GetNewUnitNo()
      Else
        unitType = _editOutdoor.UnitType
        pmvConnected = _editOutdoor.UseHighHeatingMode
        previousSelectionMode = _editOutdoor.IndoorSelectionMode
      End If
      If Not Settings.OutdoorSettings.Contains(_editOutdoor) Then
        Settings.OutdoorSettings.Add(_editOutdoor)
      End If

      ' This snapshot is taken before GetValue overwrites the unit. It is copied back if the
      ' unit-type change is refused.
      Dim outdoor = _editOutdoor.Clone()

      GetValue()

      ' GetValue has already stored the new type. It is put back to the old one so that
      ' OutdoorTypeChanger sees the transition from old to new and can run its side effects.
      If unitType <> _editOutdoor.UnitType Then
        _editOutdoor.UnitType = unitType
        ' The capacity number is kept, and the two confirmations ask the user Yes or No before
        ' indoor units are removed and before pipe lengths are reset.
        Dim changer As New OutdoorTypeChanger(Settings, _equipment, Sheets.MessageManager) With {.KeepCapacityNo = True,
          .ConfirmRemoveAction =
              Function() _
                  MessageBox.Show( _
                    Sheets.MessageManager.GetMessage(MessageID.ConfirmCapacityChange) & ControlChars.NewLine & _
                    Sheets.MessageManager.GetMessage(MessageID.RemoveIndoorVarnation), _
                    Sheets.FindForm().Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question), .ConfirmPipeLengthReset =
              Function() _
                  Sheets.MessageManager.Show(MessageID.UnitTypeChangePipeLengthReset, MessageBoxButtons.YesNo, MessageBoxIcon.Question)}
        If Not changer.Change(_editOutdoor, Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)) Then
          _editOutdoor.CopyFrom(outdoor)
          Return False
        End If
      End If

      ' The high heating flag is restored to its old value, and the changer is asked to switch it
      ' to the opposite, which is the value the sheet held.
      If pmvConnected IsNot Nothing AndAlso pmvConnected.Value <> _editOutdoor.UseHighHeatingMode Then
        _editOutdoor.UseHighHeatingMode = pmvConnected.Value
        Dim heatingChanger As New HighHeatingChanger(Settings, _equipment, Sheets.MessageManager)
        heatingChanger.Change(_editOutdoor, Not pmvConnected.Value)
      End If

      If previousSelectionMode IsNot Nothing AndAlso previousSelectionMode.Value <> _editOutdoor.IndoorSelectionMode Then
        ' The same restore-then-change step applies to the indoor selection mode, with the new
        ' mode read from the sheet.
        _editOutdoor.IndoorSelectionMode = previousSelectionMode.Value
        Dim indoorSelectionModeChanger As New IndoorSelectionChanger(Settings, _equipment, Sheets.MessageManager)
        indoorSelectionModeChanger.Change(_editOutdoor, Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode))
      End If

      ' The wiring combo is rebuilt from all units and clears the cell, so the text is written
      ' again afterwards. The central controller settings then receive this unit's wiring system.
      SetWiringSystemCombo()
      Sheets.Cells(0, Rows.CentralSystem).Text = _editOutdoor.WiringSystem
      Settings.CentralControllerSetting.UpdateWiringSystem(_editOutdoor.No, _editOutdoor.WiringSystem)

      Return True
    End Function

    Public Sub SetUnitTypeCombo()
      Dim editor = New SuperiorComboEditor

      Dim items As New List(Of ComboItem)

      For Each unit In UnitManager.Instance().GetUsableUnitCollection(Me._equipment)
        Dim item As New ComboItem
        item.Content = unit.Name
        item.Value = unit.No
        items.Add(item)
      Next
      ' ValueAsIndex is False, so the cell value is the unit number, not the list position.
      ' SortOrder None keeps the manager's order.
      editor.Items.AddRange(items.ToArray())
      editor.Editable = False
      editor.SortOrder = SortOrder.None
      editor.ValueAsIndex = False
      Sheets.Cells(0, Rows.UnitType).Editor = editor

      Sheets.SetValue(0, Rows.UnitType, _editOutdoor.UnitType)
    End Sub

    Public Sub SetCapacityCombo(unitTypeIsChanged As Boolean)
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, Rows.IndoorSelectionMode)
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          selectionMode = If(_equipment.AllFAIntakeModeEnabled(unitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          selectionMode = If(_equipment.DxIF0to10ModeEnabled(unitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          selectionMode = IndoorSelectionMode.Invalid
      End Select

      ' Picks the capacity the new editor is built around: the cell value if positive, otherwise
      ' the stored CapacityNo. It becomes -1 when the unit type just changed or a special
      ' selection mode is active. Example: cell 0, stored 5, type unchanged and mode Invalid gives
      ' 5; enabled AllFAIntake gives -1.
      Dim capacity = Sheets.GetValue(Of Integer)(0, Rows.CapacityNo)
      capacity = If(capacity > 0, capacity, _editOutdoor.CapacityNo)
      capacity = If(unitTypeIsChanged, -1, capacity)
      capacity = If(selectionMode <> IndoorSelectionMode.Invalid, -1, capacity)
      Sheets.Cells(0, Rows.CapacityNo).Editor = OutdoorCapacityEditorCreator.Create(unitType, _equipment, capacity, selectionMode)
      ' The cell is reset to -1 after the editor changes, so callers such as SetValue write the
      ' capacity afterwards.
      Sheets.SetValue(0, Rows.CapacityNo, -1)
    End Sub

    Public Sub SetMaxSelectionCombo()
      Sheets.ManualInput() '選択されていると0を設定するため、値を確定しておく

      ' The combo items are built from a clone holding the current cells, so they match the unit
      ' type and capacity now on the sheet.
      Dim outdoor = _editOutdoor.Clone()
      GetValue(outdoor)
      Dim creator As New SelectionRateComboCreator(Settings, _equipment)
      Sheets.Cells(0, Rows.MaxSelectionRate).Editor = creator.Create(outdoor)
    End Sub

    Public Sub SetMaxSelectionValue(ByVal maxSelection As Integer)
      Dim editor As SuperiorComboEditor = Sheets.Cells(0, Rows.MaxSelectionRate).Editor

      ' Finds the smallest and largest item values in the combo and passes them to Saturate as
      ' bounds for the requested rate. With an empty combo the bounds stay at Double.MaxValue and
      ' Double.MinValue.
      Dim minimumValue As Double = Double.MaxValue
      Dim maximumValue As Double = Double.MinValue
      For Each li As ComboItem In editor.Items
        Dim value = Convert.ToDouble(li.Value)
        minimumValue = Math.Min(minimumValue, value)
        maximumValue = Math.Max(maximumValue, value)
      Next

      Dim result = Midarel.Common.Util.NumberUtils.Saturate(maxSelection, minimumValue, maximumValue)

      Sheets.SetValue(0, Rows.MaxSelectionRate, result)
    End Sub

    Public Sub SetWiringSystemCombo()
      Dim items As New List(Of String)
      ' Collects the distinct, non-empty wiring system names of all units, compared
      ' case-sensitively. The editor is editable so a new name can be typed, and it sorts the list
      ' ascending.
      For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
        If Not String.IsNullOrEmpty(outdoor.WiringSystem) AndAlso _
           Not items.Contains(outdoor.WiringSystem) Then
          items.Add(outdoor.WiringSystem)
        End If
      Next

      Dim editor As New SuperiorComboEditor
      editor.AutoSelect = True
      editor.Editable = True
      editor.SortOrder = SortOrder.Ascending
      For Each item In items
        Dim listItem As New ComboItem
        listItem.Content = item
        editor.Items.Add(item)
      Next
      Sheets.Cells(0, Rows.CentralSystem).Editor = editor

      ' The cell is cleared, so callers that want to keep a name must write it again afterwards,
      ' as Register does.
      Sheets.SetValue(0, Rows.CentralSystem, Nothing)
    End Sub

    Public Sub SetValue()
      ' The order matters: unit type and selection mode go in before the capacity combo is built,
      ' because the combo and the enable logic read them back from the sheet. SetCapacityCombo
      ' resets capacity to -1, so the stored CapacityNo is written after it. The max selection
      ' combo is built before its value is fitted into it.
      Sheets.SetValue(0, Rows.RefrigerantNo, _editOutdoor.RefrigerantNo)
      Sheets.SetValue(0, Rows.Name, _editOutdoor.UnitName)
      Sheets.SetValue(0, Rows.UnitType, _editOutdoor.UnitType)
      Sheets.SetValue(0, Rows.IndoorSelectionMode, _editOutdoor.IndoorSelectionMode)
      ' This can replace the mode just written with Invalid when the unit type does not support
      ' it.
      ChangeIndoorSelectionModeEnabled()
      Sheets.SetValue(0, Rows.CoolingWetForFAIntake, _editOutdoor.CoolingWetForFAIntake)
      Sheets.SetValue(0, Rows.HeatingDryForFAIntake, _editOutdoor.HeatingDryForFAIntake)
      SetCapacityCombo(False)
      Sheets.SetValue(0, Rows.CapacityNo, _editOutdoor.CapacityNo)
      Sheets.SetValue(1, Rows.CapacityNo, _editOutdoor.CapacityAuto)
      ChangeCapacityControl(_editOutdoor.CapacityAuto)
      SetPriorityCheckboxVisible()
      Sheets.SetValue(2, Rows.CapacityNo, _editOutdoor.PrioritySet)
      Sheets.SetValue(2, Rows.SinglePhaseSelection, _editOutdoor.PriorityKeys.Contains("SinglePhaseSelection"))
      Sheets.SetValue(2, Rows.Thailand, _editOutdoor.PriorityKeys.Contains("Thailand"))
      Sheets.SetValue(0, Rows.UseHighHeatingMode, _editOutdoor.UseHighHeatingMode)
      ChangeHighHeatingEnabled()
      SetMaxSelectionCombo()
      SetMaxSelectionValue(_editOutdoor.MaxSelectionRate)
      Sheets.SetValue(0, Rows.HotWaterSimultaneity, _editOutdoor.HotWaterSimultaneity)
      Sheets.SetText(0, Rows.CentralSystem, _editOutdoor.WiringSystem)

      Dim details = New Entity.OutdoorDetails(_editOutdoor, Settings, _equipment)

      ' OutdoorUnitPosition values 1 to 3 become cell values 0 to 2. Any other value leaves the
      ' cell as it was.
      Select Case details.OutdoorUnitPosition
        Case 1
          Sheets.SetValue(0, Rows.OutdoorUnitPos, 0)
        Case 2
          Sheets.SetValue(0, Rows.OutdoorUnitPos, 1)
        Case 3
          Sheets.SetValue(0, Rows.OutdoorUnitPos, 2)
      End Select

      Sheets.SetValue(0, Rows.PowerSupply, _editOutdoor.PowerSupply)
      Sheets.SetValue(0, Rows.ActualMainPipeLength, _editOutdoor.ActualMainPipeLength)
      Sheets.SetValue(0, Rows.EquivalentMainPipeLength, _editOutdoor.EquivalentMainPipeLength)
      ' Visibility is set before the branch values are written. Hidden rows still receive their
      ' stored values.
      SetVisibleRow()
      Sheets.SetValue(0, Rows.ActualTShapeLA, _editOutdoor.TShapeLA.Actual)
      Sheets.SetValue(0, Rows.ActualTShapeLB, _editOutdoor.TShapeLB.Actual)
      Sheets.SetValue(0, Rows.EquivalentTShapeLA, _editOutdoor.TShapeLA.Equivalent)
      Sheets.SetValue(0, Rows.EquivalentTShapeLB, _editOutdoor.TShapeLB.Equivalent)
      Sheets.SetValue(0, Rows.ActualOutdoorLa, _editOutdoor.OutdoorLa.Actual)
      Sheets.SetValue(0, Rows.ActualOutdoorLb, _editOutdoor.OutdoorLb.Actual)
      Sheets.SetValue(0, Rows.ActualOutdoorLc, _editOutdoor.OutdoorLc.Actual)
      Sheets.SetValue(0, Rows.ActualOutdoorLd, _editOutdoor.OutdoorLd.Actual)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLa, _editOutdoor.OutdoorLa.Equivalent)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLb, _editOutdoor.OutdoorLb.Equivalent)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLc, _editOutdoor.OutdoorLc.Equivalent)
      Sheets.SetValue(0, Rows.EquivalentOutdoorLd, _editOutdoor.OutdoorLd.Equivalent)
      Sheets.SetValue(0, Rows.HightAB, _editOutdoor.HightAB)
      Sheets.SetValue(0, Rows.HightAC, _editOutdoor.HightAC)
      Sheets.SetValue(0, Rows.HightAD, _editOutdoor.HightAD)
    End Sub

    ''' <summary>
    ''' Shows every branch and height row, then hides those the combination does not use, by the
    ''' capacity's combined model count. With 0 or 1 models all are hidden. With 2, only La, Lb and
    ''' HightAB remain. With 3, T-shape LA, Lc and HightAC are added. With 4 or more, all stay
    ''' visible.
    ''' </summary>
    Public Sub SetVisibleRow()
      Sheets.ManualInput()
      For row = Rows.ActualTShapeLA To Rows.HightAD Step 1
        Sheets.Rows(row).Hidden = False
      Next

      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)

      If Not unitType.IsSupportingCombination() Then
        GoTo hiddenAll
      End If

      Dim capacityNo As Integer = -1

      ' With auto capacity, the capacity is worked out as in ChangeSelectingCapacity, from a
      ' clone; otherwise the cell value is used.
      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, Rows.CapacityNo)
      ' 容量選択が無効なら
      If onlyMaster Then
        Dim outdoor = _editOutdoor.Clone()
        GetValue(outdoor)
        Dim details = New OutdoorDetails(outdoor, Settings, _equipment)
        If details.UpdateSelectedCapacity() = ConnectingResult.OK Then
          capacityNo = details.CapacityNo
        Else
          capacityNo = details.GetCapacityAsFarAsRequestable() _
                              .GetOrElse(Function(c) c.No, _editOutdoor.CapacityNo)
        End If
      Else
        'セルの値を取得
        capacityNo = Convert.ToInt32(Sheets.GetValue(0, Rows.CapacityNo))
      End If

      ' A capacity that cannot be found hides every branch row, as a single model does.
      Dim capacity As Midarel.Entity.OutdoorCapacity = _equipment.GetOutdoorCapacity(unitType, capacityNo)
      If capacity Is Nothing Then GoTo hiddenAll
      Select Case capacity.CombinedModel.Count
        Case 0, 1
          GoTo hiddenAll
        Case 2

          Sheets.Rows(Rows.ActualTShapeLA).Hidden = True
          Sheets.Rows(Rows.ActualTShapeLB).Hidden = True
          Sheets.Rows(Rows.ActualOutdoorLc).Hidden = True
          Sheets.Rows(Rows.ActualOutdoorLd).Hidden = True

          Sheets.Rows(Rows.EquivalentTShapeLA).Hidden = True
          Sheets.Rows(Rows.EquivalentTShapeLB).Hidden = True
          Sheets.Rows(Rows.EquivalentOutdoorLc).Hidden = True
          Sheets.Rows(Rows.EquivalentOutdoorLd).Hidden = True

          Sheets.Rows(Rows.HightAC).Hidden = True
          Sheets.Rows(Rows.HightAD).Hidden = True

        Case 3
          Sheets.Rows(Rows.ActualTShapeLB).Hidden = True
          Sheets.Rows(Rows.ActualOutdoorLd).Hidden = True
          Sheets.Rows(Rows.EquivalentTShapeLB).Hidden = True
          Sheets.Rows(Rows.EquivalentOutdoorLd).Hidden = True

          Sheets.Rows(Rows.HightAD).Hidden = True
        Case 4
          'nop
      End Select
      ' This Return keeps the cases above from falling into the hide-all block.
      Return

hiddenAll:
      For row = Rows.ActualTShapeLA To Rows.HightAD Step 1
        Sheets.Rows(row).Hidden = True
      Next
    End Sub

    ''' <summary>
    ''' For each priority checkbox, the real editor is used when the unit type offers it. Otherwise
    ''' the blank label editor goes in and the disabled text color is set to the window color, so
    ''' the cell shows nothing while disabled.
    ''' </summary>
    Public Sub SetPriorityCheckboxVisible()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      If _equipmentInfo.VisibleOfHighEfficiency(unitType) Then
        Sheets.Cells(2, Rows.CapacityNo).Editor = _highEfficiencyEditor
        Sheets.Cells(2, Rows.CapacityNo).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, Rows.CapacityNo).Editor = _blankEditor
        Sheets.Cells(2, Rows.CapacityNo).DisabledForeColor = SystemColors.Window
      End If

      If _equipmentInfo.VisibleOfSinglePhaseSelection(unitType) Then
        Sheets.Cells(2, Rows.SinglePhaseSelection).Editor = _singlePhaseEditor
        Sheets.Cells(2, Rows.SinglePhaseSelection).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, Rows.SinglePhaseSelection).Editor = _blankEditor
        Sheets.Cells(2, Rows.SinglePhaseSelection).DisabledForeColor = SystemColors.Window
      End If

      If _equipmentInfo.VisibleOfThailandModel(unitType) Then
        Sheets.Cells(2, Rows.Thailand).Editor = _thailandModelEditor
        Sheets.Cells(2, Rows.Thailand).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, Rows.Thailand).Editor = _blankEditor
        Sheets.Cells(2, Rows.Thailand).DisabledForeColor = SystemColors.Window
      End If

    End Sub

    ''' <summary>超高層をチェックします。</summary>
    Public Sub Validate()
      ' Acts only on height cells in column 0. A value above GetDistrustHeight shows a warning but
      ' throws nothing, so the value stays.
      If Sheets.ActivePosition.Column <> 0 Then Return
      Select Case Sheets.ActivePosition.Row
        Case Rows.HightAB To Rows.HightAD
          'nop
        Case Else
          Return
      End Select

      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, Rows.UnitType)
      Dim allowableMng = New AllowableManager()
      Dim value = Convert.ToDouble(Sheets.ActiveCell.Value)
      Dim limit = allowableMng.GetDistrustHeight(unitType)
      If value > limit Then
        MessageBox.Show(
          Sheets.MessageManager.GetMessage(MessageID.ExceededLimit, limit,
          PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.LengthUnit)),
          Sheets.FindForm().Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

    End Sub

  End Class
End Namespace
