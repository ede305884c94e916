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
  ''' shows the unit marks. Rows are addressed by literal index throughout, so moving a row means
  ''' updating every literal.
  ''' </summary>
  Public Class OutdoorDetailsEditor
    Inherits AbstractSheets

    ''' <summary>
    ''' Row indexes of the sheet. The code below uses the same numbers as literals, not these names.
    ''' </summary>
    Class Rows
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
      Public Const ActualTShapeLA = 17
      Public Const ActualTShapeLB = 18
      Public Const EquivalentTShapeLA = 19
      Public Const EquivalentTShapeLB = 20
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

    Private _equipment As Midarel.Entity.EquipmentEntity
    Private _equipmentInfo As EquipmentInformation
    Private _vendorInfo As VendorInformation
    Private _editOutdoor As Midarel.Entity.OutdoorSetting
    ''' <summary>編集対象の室外機設定を取得または設定する。</summary>
    Public Property EditOutdoor As Midarel.Entity.OutdoorSetting
      Get
        Return _editOutdoor
      End Get
      Set(value As Midarel.Entity.OutdoorSetting)
        _editOutdoor = value
        ' The layout depends on the new unit, so it is rebuilt on every assignment.
        InitializeSheetLayout()
      End Set
    End Property

    Private _highEfficiencyEditor As GridEditor
    Private _singlePhaseEditor As GridEditor
    Private _thailandModelEditor As GridEditor
    Private _blankEditor As LabelEditor

    Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
      MyBase.New(sheets, settings)
      _equipment = equipment

      Initialize()
    End Sub

    Private Sub Initialize()
      Dim infoManager As New EquipmentInformationManager
      _equipmentInfo = infoManager.GetInformation(_equipment.Frequency, _equipment.Customer)

      ' The high-efficiency checkbox is relabelled once and then cached.
      ' SetPriorityCheckboxVisible swaps it back in after a unit type has shown the blank editor
      ' instead.
      Dim editor As CheckBoxEditor = Sheets.Cells(2, 3).Editor
      editor.Text = Sheets.MessageManager.GetMessage(_equipmentInfo.HighEfficiencyMessageID)
      Sheets.Cells(2, 3).Editor = editor
      _highEfficiencyEditor = Sheets.Cells(2, 3).Editor
      _singlePhaseEditor = Sheets.Cells(2, 4).Editor
      _thailandModelEditor = Sheets.Cells(2, 5).Editor

      _blankEditor = New LabelEditor

      Dim vendorManager As New VendorInformationManager
      _vendorInfo = vendorManager.GetInformation(Settings.Vendor)
      ' The high-heating row stays hidden for the whole session when the vendor does not use that
      ' mode.
      Sheets.Rows(6).Hidden = Not _vendorInfo.UseHighHeatingMode
    End Sub

    Private Sub InitializeSheetLayout()
      Dim indoorModel = _equipment.GetIndoorModel(27)
      ' Without indoor model 27, or when it has an empty capacity, the hot-water row is hidden.
      ' Otherwise it is shown and enabled only when a hot-water module is connected.
      If indoorModel Is Nothing OrElse indoorModel.Capacity.IsEmpty() Then
        Sheets.Rows(8).Hidden = True
        Return
      End If

      Dim details = New Entity.OutdoorDetails(_editOutdoor, Settings, _equipment)
      Sheets.Rows(8).Enabled = details.IsConnectedHotWaterModule()
    End Sub

    ''' <summary>
    ''' Throws on the first failure, and the exception points at the offending cell. ManualInput
    ''' commits any pending edit first, so the checks read what the user typed.
    ''' </summary>
    Public Sub Check()
      Sheets.ManualInput()
      CheckChangingUnitType()
      CheckHighHeating()

      Dim unitNameRuleChecker As New OutdoorUnitNameRule(Settings)
      If Not unitNameRuleChecker.IsChangeable(_editOutdoor.No, Sheets.GetText(0, 1)) Then
        Throw New InadequateInputException(MessageID.UnitNameDuplicateWarning, Sheets, 0, 1)
      End If

      If String.IsNullOrEmpty(Sheets.GetText(0, 2)) Then
        Throw New InadequateInputException(MessageID.SelectionRequired, Sheets, 0, 2)
      End If

      If String.IsNullOrEmpty(Sheets.GetText(0, 3)) Then
        Throw New InadequateInputException(MessageID.SelectionRequired, Sheets, 0, 3)
      End If

      ' -1 is the value of an empty combo, as set by Clear.
      If Sheets.GetValue(Of Integer)(0, 7) = -1 Then
        Throw New InadequateInputException(MessageID.ValueRequired, Sheets, 0, 7)
      End If

      If Settings.OptionSetting.Specify.OutdoorPipeLengthCheck Then
        CheckPipeDiff()
      End If

      ' Runs last. The checker's first callback writes the sheet into _editOutdoor itself, not
      ' into a clone.
      CheckConnectingRule()
      CheckCentralControllerRule()
    End Sub

    Private Sub CheckChangingUnitType()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Dim capacityNo = Sheets.GetValue(Of UnitTypes)(0, 3)

      Dim capacity = _equipment.GetOutdoorCapacity(unitType, capacityNo)
      Dim highHeatingMode = Sheets.GetValue(Of Boolean)(0, 6)

      ' Other units are matched by No, so the stored flag of the unit being edited is ignored in
      ' favour of the sheet value.
      Dim hasOtherHighHeating = _
        Settings.OutdoorSettings _
        .Where(Function(o) Not o.No = _editOutdoor.No) _
        .Any(Function(o) o.UseHighHeatingMode)
      Dim rule = TemperatureLocalRule.Create(Settings, _equipment)
      ' High heating counts as in use when this sheet turns it on or any other unit already uses
      ' it.
      Dim match = rule.IsChangeableCapacity( _
        capacity, If(highHeatingMode, True, hasOtherHighHeating), _editOutdoor.ConnectedIndoor)
      If Not match.IsMatch Then
        Dim mID As MessageID = If(match.IsOver, MessageID.CombinationConditionOver, MessageID.CombinationConditionUnder)
        ' The message shows the cooling limit when there is one, otherwise the heating limit.
        Dim value As Decimal = If(match.Cooling IsNot Nothing, match.Cooling.Value, match.Heating.Value)
        Throw New ApplicationException(Sheets.MessageManager.GetMessage(mID, value))
      End If
    End Sub

    Private Sub CheckHighHeating()
      Dim isHighHeatingMode = Sheets.GetValue(Of Boolean)(0, 6)
      Dim changer As New HighHeatingChanger(Settings, _equipment, Sheets.MessageManager)
      If Not changer.CanChange(_editOutdoor, isHighHeatingMode) Then
        Throw New ApplicationException(Sheets.MessageManager.GetMessage(MessageID.HighHeatingChangeWarning))
      End If
    End Sub

    ''' <summary>
    ''' All pipe checks read a clone filled from the sheet, so _editOutdoor is unchanged until
    ''' Register. They run in a fixed order, and the first failing cell is the one reported.
    ''' </summary>
    Private Sub CheckPipeDiff()
      Dim horsepowerManager As New AllowableManager

      Dim unitType = Sheets.GetValue(Of Integer)(0, 2)
      Dim clonedOutdoor = _editOutdoor.Clone()
      GetValue(clonedOutdoor)
      Dim details = New Entity.OutdoorDetails(clonedOutdoor, Settings, _equipment)
      Dim horsepower = details.HorsePower

      CheckMainEquivalentLength(unitType, details.CapacityName, details.IsConnectedPmv(), details.PhaseSystem, horsepower, details.GetHeightBetweenIndoor(), details.IndoorSelectionMode)
      CheckMainActualLength(unitType, details.IsConnectedPmv(), horsepower, details.GetHeightBetweenIndoor(), details.IndoorSelectionMode, details.IsCoolingOnly())
      CheckTShapeLength(unitType, horsepower, details.ContainsOverBoundaryDxIFRA())
      CheckLengthFurthestOutdoor(unitType, horsepower)
      CheckHeightBetweenOutdoor(unitType, horsepower)
    End Sub

    Private Sub CheckMainEquivalentLength(ByVal unitType As Integer, ByVal capacityName As String, ByVal pmvConnected As Boolean, ByVal phase As PhaseSystem, ByVal horsepower As Double, ByVal indoorBetweenHightDiff As Double, selectionMode As IndoorSelectionMode)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetMaxMainLength(unitType, capacityName, pmvConnected, phase, horsepower, indoorBetweenHightDiff, selectionMode)
      ' A maximum of zero or less means no limit applies, and the minimum check is skipped too.
      If maxLength <= 0 Then Return
      Dim value = Sheets.GetValue(Of Double)(0, 16)
      ' Zero counts as missing input.
      If value = 0 OrElse value > maxLength Then
        Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 16)
      End If

      ' The minimum depends on the heating design temperature and its unit. The message shows the
      ' temperature caption with the temperature mark and the length with the length mark.
      Dim minLength = manager.GetMinMainLength(unitType, selectionMode, Convert.ToDouble(Settings.SystemSetting.HeatingTemperature.Value), Settings.OptionSetting.View.TemperatureUnit)
      minLength.Match( _
        Sub(min)
          Dim minimumValue = min.Item1
          Dim minimumValueCaption = min.Item2
          If value < minimumValue Then
            Throw New InadequateInputException(Sheets.MessageManager.GetMessage(MessageID.MinLengthOutOfBounds, minimumValueCaption, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.TemperatureUnit), minimumValue, PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.LengthUnit)), Sheets, 0, 16)
          End If
        End Sub, Maybe.EmptyAction)

    End Sub

    Private Sub CheckMainActualLength(ByVal unitType As Integer, ByVal pmvConnected As Boolean, ByVal horsepower As Double, ByVal indoorBetweenHightDiff As Double, selectionMode As IndoorSelectionMode, coolingOnly As Boolean)
      Dim value = Sheets.GetValue(Of Double)(0, 15)
      ' Unlike the equivalent length, zero is rejected before the limit is looked up, so it fails
      ' even when no limit applies.
      If value = 0 Then Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 15)

      Dim manager As New AllowableManager
      Dim maxLength = manager.GetMaxMainActualLength(unitType, pmvConnected, horsepower, indoorBetweenHightDiff, selectionMode)
      If maxLength <= 0 Then Return
      If maxLength < value Then
        Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 15)
      End If

      Dim minLength = manager.GetMinMainActualLength(unitType, selectionMode, coolingOnly)
      minLength.Match( _
        Sub(min)
          If value < min Then
            Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 15)
          End If
        End Sub, Maybe.EmptyAction)
    End Sub

    ''' <summary>
    ''' Checks rows 21 to 28, the outdoor La to Ld actual and equivalent lengths, against one
    ''' maximum. Rows hidden by SetVisibleRow are skipped.
    ''' </summary>
    Private Sub CheckTShapeLength(ByVal unitType As Integer, ByVal horsepower As Double, ByVal dxIFRA As Boolean)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetLengthMaxOutdoor(unitType, horsepower, dxIFRA)
      If maxLength <= 0 Then Return

      For row = 21 To 28
        If Sheets.Rows(row).Hidden Then Continue For
        Dim value = Sheets.GetValue(Of Double)(0, row)
        If value = 0 OrElse value > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, row)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Each sum is the main branch plus a further outdoor branch. Example: row 17 = 5 and row 22 =
    ''' 10 give 15, which is compared with the maximum. The error points at the last outdoor cell in
    ''' the sum. La, rows 21 and 25, is not part of any sum.
    ''' </summary>
    Private Sub CheckLengthFurthestOutdoor(unitType As Integer, horsepower As Double)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetLengthFurthestOutdoor(unitType, horsepower)
      If maxLength <= 0 Then Return

      If Not Sheets.Rows(17).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, 17) + Sheets.GetValue(Of Double)(0, 22)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 22)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, 17) + Sheets.GetValue(Of Double)(0, 23)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 23)
        End If
      End If
      If Not Sheets.Rows(19).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, 19) + Sheets.GetValue(Of Double)(0, 26)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 26)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, 19) + Sheets.GetValue(Of Double)(0, 27)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 27)
        End If
      End If
      If Not Sheets.Rows(18).Hidden Then
        ' With the LB branch visible, the path runs through both T-shape segments.
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, 17) + Sheets.GetValue(Of Double)(0, 18) + Sheets.GetValue(Of Double)(0, 23)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 23)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, 17) + Sheets.GetValue(Of Double)(0, 18) + Sheets.GetValue(Of Double)(0, 24)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 24)
        End If
      End If
      If Not Sheets.Rows(20).Hidden Then
        Dim value1 As Double = Sheets.GetValue(Of Double)(0, 19) + Sheets.GetValue(Of Double)(0, 20) + Sheets.GetValue(Of Double)(0, 27)
        If value1 = 0 OrElse value1 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 27)
        End If
        Dim value2 As Double = Sheets.GetValue(Of Double)(0, 19) + Sheets.GetValue(Of Double)(0, 20) + Sheets.GetValue(Of Double)(0, 28)
        If value2 = 0 OrElse value2 > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, 28)
        End If
      End If
    End Sub

    ''' <summary>
    ''' Only an upper bound applies, so a height of zero passes.
    ''' </summary>
    Private Sub CheckHeightBetweenOutdoor(ByVal unitType As Integer, ByVal horsepower As Double)
      Dim manager As New AllowableManager
      Dim maxLength = manager.GetHeightBetweenOutdoor(unitType, horsepower)
      If maxLength <= 0 Then Return

      For row = 29 To 31
        If Sheets.Rows(row).Hidden Then Continue For
        Dim value = Sheets.GetValue(Of Double)(0, row)
        If value > maxLength Then
          Throw New InadequateInputException(MessageID.LengthOutOfBounds, Sheets, 0, row)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Unknown while type, capacity or maximum selection rate is still -1. In auto mode with no
    ''' connected indoor unit, the result is OK without asking the entity.
    ''' </summary>
    Public Function CheckSelectedCapacity() As ConnectingResult
      Sheets.ManualInput()

      Dim unitType = Sheets.GetValue(Of Integer)(0, 2)
      If unitType = -1 Then Return ConnectingResult.Unknown

      Dim outdoor = EditOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, 3)
      If onlyMaster AndAlso details.ConnectedIndoorNo.Count = 0 Then Return ConnectingResult.OK

      Dim capacityNo = Sheets.GetValue(Of Integer)(0, 3)
      If capacityNo = -1 Then Return ConnectingResult.Unknown

      Dim indoorReconnect = Sheets.GetValue(Of Integer)(0, 7)
      If indoorReconnect = -1 Then Return ConnectingResult.Unknown

      Return details.IsChangeCapacity(unitType, capacityNo, indoorReconnect)
    End Function

    ''' <summary>
    ''' False when no unit type is selected.
    ''' </summary>
    Public Function CheckSelectedDivideCapacity() As Boolean
      Sheets.ManualInput()

      Dim unitType = Sheets.GetValue(Of Integer)(0, 2)
      If unitType = -1 Then Return False

      Dim outdoor = EditOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

      Return details.CheckDivideCapacity()
    End Function

    Private Sub CheckConnectingRule()
      Try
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

        Dim actualIndoorSelection = _editOutdoor.IndoorSelectionMode
        Dim sheetIndoorSelection = Sheets.GetValue(Of IndoorSelectionMode)(0, 9)
        Dim actualUnitType = _editOutdoor.UnitType
        Dim changingUnitType = Sheets.GetValue(Of UnitTypes)(0, 2)
        Dim details = New OutdoorDetails(_editOutdoor, Settings, _equipment)
        ' Integrity of specific indoor units is not checked when the selection mode changes, or
        ' when the unit type changes while indoor units are one-by-one. Register hands both
        ' changes to the changers.
        checker.IgnoreSpecificIndoorIntegrity = actualIndoorSelection <> sheetIndoorSelection OrElse (actualUnitType <> changingUnitType AndAlso details.IndoorOneByOne)

        checker.Check()
      Catch ex As ExceedPowerException
        ' A power overrun is reported on the capacity cell.
        Throw ExceedPowerToInputExceptionConverter.Convert(ex, Sheets, 0, 3)
      End Try
    End Sub

    Private Sub CheckCentralControllerRule()
      Dim eo = _editOutdoor.Clone()
      GetValue(eo)

      ' The success action does nothing. On failure the returned exception is rethrown.
      IntegrityChecker.CheckIndoorOfWiringSystem(eo, Settings, 0, Nothing, Nothing, Nothing).Match(Sub()

                                                                                                   End Sub,
        Sub(ex) Throw ex)
    End Sub

    ''' <summary>
    ''' The auto flag is forced on while the clone is read, so CapacityAuto is True for the
    ''' selection, and then the user's setting is restored.
    ''' </summary>
    Public Sub ChangeSelectingCapacity()
      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, 3)
      If Not onlyMaster Then
        Sheets.SetValue(1, 3, True)
      End If

      Dim outdoor = _editOutdoor.Clone()
      GetValue(outdoor)
      Dim details = New OutdoorDetails(outdoor, Settings, _equipment)
      Dim result = details.UpdateSelectedCapacity()
      If result <> ConnectingResult.OK Then
        ' When auto selection fails, the nearest requestable capacity is used, falling back to the
        ' stored CapacityNo.
        details.CapacityNo = details.GetCapacityAsFarAsRequestable() _
                              .GetOrElse(Function(c) c.No, _editOutdoor.CapacityNo)
      End If

      If Not onlyMaster Then
        Sheets.SetValue(1, 3, False)
      End If

      Sheets.SetValue(0, 3, details.CapacityNo)
      ' The original flag is passed, so the controls match what the user had before the temporary
      ' change.
      ChangeCapacityControl(onlyMaster)
    End Sub

    Public Sub ChangeCapacityControl()
      Dim isAuto = Sheets.GetValue(Of Boolean)(1, 3)
      ChangeCapacityControl(isAuto)
    End Sub

    Public Sub ChangeCapacityControl(ByVal isAuto As Boolean)
      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, 9)

      ' Modes that fix auto selection lock the checkbox on and override the caller's flag.
      If selectionMode.AutoFixed() Then
        Sheets.Cells(1, 3).Enabled = False
        Sheets.SetValue(1, 3, True)
        isAuto = True
      Else
        Sheets.Cells(1, 3).Enabled = True
      End If

      Sheets.Cells(0, 10).Enabled = selectionMode = IndoorSelectionMode.AllFAIntake
      Sheets.Cells(0, 11).Enabled = selectionMode = IndoorSelectionMode.AllFAIntake
      ' Capacity is typed only in manual mode, and the maximum selection rate is chosen only in
      ' auto mode.
      Sheets.Cells(0, 3).Enabled = Not isAuto
      Sheets.Cells(0, 7).Enabled = isAuto

      If UseHighEfficiency(isAuto) Then
        Sheets.Cells(2, 3).Enabled = True
      Else
        ' A disabled checkbox is also cleared, so GetValue never saves a tick the user cannot see
        ' or change.
        Sheets.Cells(2, 3).Enabled = False
        Sheets.SetValue(2, 3, False)
      End If

      If UseSinglePhaseSelection(isAuto) Then
        Sheets.Cells(2, 4).Enabled = True
      Else
        Sheets.Cells(2, 4).Enabled = False
        Sheets.SetValue(2, 4, False)
      End If

      If UseThailandModel(isAuto) Then
        Sheets.Cells(2, 5).Enabled = True
      Else
        Sheets.Cells(2, 5).Enabled = False
        Sheets.SetValue(2, 5, False)
      End If

      If Not isAuto Then
        Dim outdoor = EditOutdoor.Clone()
        GetValue(outdoor)
        Dim details = New Entity.OutdoorDetails(outdoor, Settings, _equipment)

        ' In manual mode the rate follows the entity's maximum, clamped to the combo's range.
        SetMaxSelectionValue(details.MaxSelection)
      End If
    End Sub

    Public Sub ChangeHighHeatingEnabled()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Sheets.Rows(6).Enabled = _vendorInfo.HighHeatingModeEnabled(unitType)
      ' Cleared when disabled, so a flag the unit type does not allow is not saved.
      If Not Sheets.Rows(6).Enabled Then
        Sheets.SetValue(0, 6, False)
      End If
    End Sub

    Public Sub ChangeIndoorSelectionModeEnabled()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)

      Sheets.Rows(9).Hidden = Not _equipment.IndoorSelectionModeEnabled(unitType)

      ' Dxから0～10Vに切り替えるボタンを使用できない場合、アイテムを削除
      Dim editor As RadioGroupEditor = Sheets.Rows(9).Editor.DeepClone()
      If Not _equipment.DxIF0to10ModeEnabled(unitType) Then
        editor.Items.RemoveAt(editor.Items.Count - 1)
      End If
      Sheets.Cells(0, 9).Editor = editor

      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, 9)
      ' A mode that the unit type does not support falls back to Invalid. GetValue and
      ' SetCapacityCombo apply the same mapping, so keep the three in step.
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          selectionMode = If(_equipment.AllFAIntakeModeEnabled(unitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          selectionMode = If(_equipment.DxIF0to10ModeEnabled(unitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          selectionMode = IndoorSelectionMode.Invalid
      End Select
      Sheets.SetValue(0, 9, selectionMode)
    End Sub

    Private Function UseHighEfficiency(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfHighEfficiency(unitType)
      Return result
    End Function

    Private Function UseSinglePhaseSelection(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfSinglePhaseSelection(unitType)
      Return result
    End Function

    Private Function UseThailandModel(ByVal isAuto As Boolean) As Boolean
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Dim result = isAuto AndAlso _equipmentInfo.VisibleOfThailandModel(unitType)
      Return result
    End Function

    ''' <summary>
    ''' Painting is suspended during the restyle. Finally resumes it even when a step throws.
    ''' </summary>
    Public Sub ChangeSheetStyle()
      Try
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
      For row = 15 To 31 Step 1
        rowList.Add(row)
      Next

      ' Example: DecimalDigit 2 gives "########0.00". Zero gives whole numbers.
      Dim digits = "########0"
      If Settings.OptionSetting.View.DecimalDigit <> 0 Then
        digits &= "." & "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0"c)
      End If
      For Each row In rowList
        Dim editor As NumberEditor = Sheets.Cells(0, row).Editor
        ' Only the digit pattern changes. Prefixes, suffixes and the zero and null texts come from
        ' the current format.
        editor.DisplayFormat = New NumberFormat(digits, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
        editor.Format = New NumberFormat(digits, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
        Sheets.Cells(0, row).Editor = editor

        Select Case row
          ' The equivalent-length rows are locked while the equivalent factor option is on.
          Case 16, 19, 20, 25, 26, 27, 28
            Sheets.Cells(0, row).Enabled = Not Settings.OptionSetting.Specify.EquivalentFactorCheck
        End Select
      Next
    End Sub

    Private Sub ChangeUnits()
      Dim view = Settings.OptionSetting.View

      Dim positions = New GenericMultiMap(Of System.Enum, Position)
      ' 気温
      positions.Add(view.TemperatureUnit, New Position(3, 10))
      positions.Add(view.TemperatureUnit, New Position(3, 11))
      ' 長さ
      For row = 15 To 31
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
      ' The FA intake temperature bounds come from the defaults for the current settings.
      Dim defaults = manager.GetDefault(TemperatureSourceCondition.Create(Settings))
      Dim coolingWet As NumberEditor = Sheets.Cells(0, 10).Editor
      coolingWet.MinValue = defaults.FAIntake.CoolingWet.Minimum.ToDecimal()
      coolingWet.MaxValue = defaults.FAIntake.CoolingWet.Maximum.ToDecimal()
      Sheets.Cells(0, 10).Editor = coolingWet
      Dim heatingDry As NumberEditor = Sheets.Cells(0, 11).Editor
      heatingDry.MinValue = defaults.FAIntake.HeatingDry.Minimum.ToDecimal()
      heatingDry.MaxValue = defaults.FAIntake.HeatingDry.Maximum.ToDecimal()
      Sheets.Cells(0, 11).Editor = heatingDry
    End Sub

    Public Sub ChangeRequiredField()
      Dim rowIndexes = GetRequiredFieldRowIndexes()

      Dim headerHelper As New SheetHeaderHelper

      ' Every row is rewritten, adding or removing the suffix, so a row that is no longer required
      ' loses its mark.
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

      rowList.Add(2)
      rowList.Add(3)
      rowList.Add(7)

      If Settings.OptionSetting.Specify.OutdoorPipeLengthCheck Then
        ' Rows 15 and 16 appear twice. The list is only queried with Contains.
        rowList.Add(16)
        rowList.Add(15)
        For row = 15 To 31 Step 1
          rowList.Add(row)
        Next
      End If

      Return rowList

    End Function

    ''' <summary>
    ''' True for every length row, 15 to 28.
    ''' </summary>
    Public Function IsPipeLengthPosition(ByVal position As Position) As Boolean
      Select Case position.Row
        Case 15, 16
          Return True
        Case 17 To 18, 19 To 20
          Return True
        Case 21 To 24, 25 To 28
          Return True
        Case Else
          Return False
      End Select
    End Function

    Public Function IsHeightPosition(ByVal position As Position) As Boolean
      Select Case position.Row
        Case 29 To 31
          Return True
        Case Else
          Return False
      End Select
    End Function

    ''' <summary>
    ''' Copies an actual length into its equivalent row, multiplied by the equivalent factor: 15 to
    ''' 16, 17 and 18 to 19 and 20, and 21 to 24 to 25 to 28. Example: factor 1.2 and actual 10 give
    ''' 12. Returns True only when the cell changed. Equivalent and height rows return False.
    ''' </summary>
    Public Function CalculateEquivalentLength(ByVal position As Position) As Boolean
      Dim equivalentRow = -1
      Select Case position.Row
        Case 15
          equivalentRow = 16
        Case 17 To 18
          equivalentRow = position.Row + (19 - 17)
        Case 21 To 24
          equivalentRow = position.Row + (25 - 21)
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

      Sheets.KeyAction(GrapeCity.Win.ElTabelle.KeyAction.Delete)
      Sheets.SetValue(0, 0, String.Empty)
      Sheets.SetValue(0, 1, String.Empty)
      ' -1 leaves the combos with no selection. Row 3 of column 1 is set to checked, which is auto
      ' capacity.
      Sheets.SetValue(0, 2, -1)
      Sheets.SetValue(0, 3, -1)
      Sheets.SetValue(1, 3, 1)
      Sheets.SetValue(2, 3, False)
      Sheets.SetValue(2, 4, False)
      Sheets.SetValue(2, 5, False)
      Sheets.SetValue(0, 12, String.Empty)
      Sheets.SetValue(0, 13, 0)
      Sheets.SetValue(0, 14, 0)
      Sheets.SetValue(0, 15, 0)
      Sheets.SetValue(0, 16, 0)
      Sheets.SetValue(0, 17, 0)
      Sheets.SetValue(0, 18, 0)
      Sheets.SetValue(0, 19, 0)
      Sheets.SetValue(0, 20, 0)
      Sheets.SetValue(0, 21, 0)
      Sheets.SetValue(0, 22, 0)
      Sheets.SetValue(0, 23, 0)
      Sheets.SetValue(0, 24, 0)
      Sheets.SetValue(0, 25, 0)
      Sheets.SetValue(0, 26, 0)
      Sheets.SetValue(0, 27, 0)
      Sheets.SetValue(0, 28, 0)
      Sheets.SetValue(0, 29, 0)
      Sheets.SetValue(0, 30, 0)
      Sheets.SetValue(0, 31, 0)

      ' Until a unit type is chosen, the capacity combo is an empty, disabled editor.
      Sheets.Cells(0, 3).Editor = New SuperiorComboEditor With {.Editable = False}
      Sheets.Cells(0, 3).Enabled = False
      Sheets.Cells(0, 7).Editor = New SuperiorComboEditor With {.Editable = False}
    End Sub

    Public Sub GetValue()
      GetValue(_editOutdoor)
    End Sub

    Public Sub GetValue(ByVal outdoor As Midarel.Entity.OutdoorSetting)
      outdoor.RefrigerantNo = Sheets.GetText(0, 0)
      outdoor.UnitName = Sheets.GetText(0, 1)
      outdoor.UnitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      outdoor.CapacityAuto = Sheets.GetValue(Of Boolean)(1, 3)
      ' The priority options are stored only when the unit type shows them, so ticks left from
      ' another type are dropped.
      outdoor.PrioritySet = _
        If(_equipmentInfo.VisibleOfHighEfficiency(outdoor.UnitType), _
        Sheets.GetValue(Of Boolean)(2, 3), False)

      ' The keys are rebuilt from scratch. SetValue looks for the same strings.
      outdoor.PriorityKeys.Clear()
      If _equipmentInfo.VisibleOfSinglePhaseSelection(outdoor.UnitType) AndAlso Sheets.GetValue(Of Boolean)(2, 4) Then
        outdoor.PriorityKeys.Add("SinglePhaseSelection")
      End If
      If _equipmentInfo.VisibleOfThailandModel(outdoor.UnitType) AndAlso Sheets.GetValue(Of Boolean)(2, 5) Then
        outdoor.PriorityKeys.Add("Thailand")
      End If

      outdoor.CapacityNo = Sheets.GetValue(Of Integer)(0, 3)
      outdoor.UseHighHeatingMode = Sheets.GetValue(Of Boolean)(0, 6)
      outdoor.MaxSelectionRate = Sheets.GetValue(Of Integer)(0, 7)
      outdoor.HotWaterSimultaneity = Sheets.GetValue(Of Boolean)(0, 8)

      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, 9)
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          outdoor.IndoorSelectionMode = If(_equipment.AllFAIntakeModeEnabled(outdoor.UnitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          outdoor.IndoorSelectionMode = If(_equipment.DxIF0to10ModeEnabled(outdoor.UnitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          outdoor.IndoorSelectionMode = IndoorSelectionMode.Invalid
      End Select
      outdoor.CoolingWetForFAIntake = Sheets.GetValue(Of Double)(0, 10)
      outdoor.HeatingDryForFAIntake = Sheets.GetValue(Of Double)(0, 11)

      ' The wiring group is read as the text of the current cell, so this moves the sheet's
      ' current cell.
      Sheets.CellPosition = New Position(0, 12)
      outdoor.WiringSystem = Sheets.CellText
      outdoor.PowerSupply = Sheets.GetValue(Of Integer)(0, 14)
      outdoor.ActualMainPipeLength = Sheets.GetValue(Of Double)(0, 15)
      outdoor.EquivalentMainPipeLength = Sheets.GetValue(Of Double)(0, 16)


      ' Hidden rows are stored as zero, so branches that are absent for the combination keep no
      ' stale lengths.
      Dim getException As Func(Of Integer, Double) =
        Function(row As Integer) As Double
          Return If(Not Sheets.Rows(row).Hidden,
            Sheets.GetValue(Of Double)(0, row),
            0)
        End Function

      outdoor.TShapeLA.Actual = getException(17)
      outdoor.TShapeLB.Actual = getException(18)
      outdoor.TShapeLA.Equivalent = getException(19)
      outdoor.TShapeLB.Equivalent = getException(20)

      outdoor.OutdoorLa.Actual = getException(21)
      outdoor.OutdoorLb.Actual = getException(22)
      outdoor.OutdoorLc.Actual = getException(23)
      outdoor.OutdoorLd.Actual = getException(24)

      outdoor.OutdoorLa.Equivalent = getException(25)
      outdoor.OutdoorLb.Equivalent = getException(26)
      outdoor.OutdoorLc.Equivalent = getException(27)
      outdoor.OutdoorLd.Equivalent = getException(28)

      outdoor.HightAB = getException(29)
      outdoor.HightAC = getException(30)
      outdoor.HightAD = getException(31)

    End Sub

    Public Function Register() As Boolean
      Dim unitType As UnitTypes
      Dim pmvConnected As Boolean? = Nothing
      Dim previousSelectionMode As IndoorSelectionMode? = Nothing
      ' A new unit gets a fresh No. Its old type stays the default value and its old flags stay
      ' Nothing, so only the type changer can run for it.
      If _editOutdoor Is Nothing Then
        _editOutdoor = New Midarel.Entity.OutdoorSetting
        _editOutdoor.No = Settings.OutdoorSettings.GetNewUnitNo()
      Else
        unitType = _editOutdoor.UnitType
        pmvConnected = _editOutdoor.UseHighHeatingMode
        previousSelectionMode = _editOutdoor.IndoorSelectionMode
      End If
      ' Added before the values are read, so the rules below see the unit in OutdoorSettings.
      If Not Settings.OutdoorSettings.Contains(_editOutdoor) Then
        Settings.OutdoorSettings.Add(_editOutdoor)
      End If

      ' A snapshot taken before the sheet overwrites the entity, to roll back if the type change
      ' is declined. The entry added above stays in OutdoorSettings.
      Dim outdoor = _editOutdoor.Clone()

      GetValue()

      ' The old value is put back on the entity and the changer applies the new one. The changer
      ' sees the transition and can adjust connected indoor units and pipe lengths after asking
      ' the user.
      If unitType <> _editOutdoor.UnitType Then
        _editOutdoor.UnitType = unitType
        Dim changer As New OutdoorTypeChanger(Settings, _equipment, Sheets.MessageManager) With {.KeepCapacityNo = True,
          .ConfirmRemoveAction =
              Function() _
                  MessageBox.Show( _
                    Sheets.MessageManager.GetMessage(MessageID.ConfirmCapacityChange) & ControlChars.NewLine & _
                    Sheets.MessageManager.GetMessage(MessageID.RemoveIndoorVarnation), _
                    Sheets.FindForm().Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question), .ConfirmPipeLengthReset =
              Function() _
                  Sheets.MessageManager.Show(MessageID.UnitTypeChangePipeLengthReset, MessageBoxButtons.YesNo, MessageBoxIcon.Question)}
        If Not changer.Change(_editOutdoor, Sheets.GetValue(Of UnitTypes)(0, 2)) Then
          _editOutdoor.CopyFrom(outdoor)
          Return False
        End If
      End If

      If pmvConnected IsNot Nothing AndAlso pmvConnected.Value <> _editOutdoor.UseHighHeatingMode Then
        ' Same pattern: the old flag is restored, then switched to the opposite, which is the
        ' value the sheet holds.
        _editOutdoor.UseHighHeatingMode = pmvConnected.Value
        Dim heatingChanger As New HighHeatingChanger(Settings, _equipment, Sheets.MessageManager)
        heatingChanger.Change(_editOutdoor, Not pmvConnected.Value)
      End If

      If previousSelectionMode IsNot Nothing AndAlso previousSelectionMode.Value <> _editOutdoor.IndoorSelectionMode Then
        _editOutdoor.IndoorSelectionMode = previousSelectionMode.Value
        Dim indoorSelectionModeChanger As New IndoorSelectionChanger(Settings, _equipment, Sheets.MessageManager)
        indoorSelectionModeChanger.Change(_editOutdoor, Sheets.GetValue(Of IndoorSelectionMode)(0, 9))
      End If

      ' The combo is rebuilt so a new wiring group appears in the list. The rebuild clears the
      ' cell, so the text is written back.
      SetWiringSystemCombo()
      Sheets.Cells(0, 12).Text = _editOutdoor.WiringSystem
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
      editor.Items.AddRange(items.ToArray())
      editor.Editable = False
      editor.SortOrder = SortOrder.None
      ' Item values are unit numbers, not list positions.
      editor.ValueAsIndex = False
      Sheets.Cells(0, 2).Editor = editor

      Sheets.SetValue(0, 2, _editOutdoor.UnitType)
    End Sub

    Public Sub SetCapacityCombo(unitTypeIsChanged As Boolean)
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      Dim selectionMode = Sheets.GetValue(Of IndoorSelectionMode)(0, 9)
      Select Case selectionMode
        Case IndoorSelectionMode.AllFAIntake
          selectionMode = If(_equipment.AllFAIntakeModeEnabled(unitType), IndoorSelectionMode.AllFAIntake, IndoorSelectionMode.Invalid)
        Case IndoorSelectionMode.DxIF0to10
          selectionMode = If(_equipment.DxIF0to10ModeEnabled(unitType), IndoorSelectionMode.DxIF0to10, IndoorSelectionMode.Invalid)
        Case Else
          selectionMode = IndoorSelectionMode.Invalid
      End Select

      Dim capacity = Sheets.GetValue(Of Integer)(0, 3)
      ' Preselection uses the cell value when positive, otherwise the stored CapacityNo. It
      ' becomes -1 when the type changed or a selection mode applies. Example: cell -1, stored 5,
      ' type unchanged, mode Invalid gives 5.
      capacity = If(capacity > 0, capacity, _editOutdoor.CapacityNo)
      capacity = If(unitTypeIsChanged, -1, capacity)
      capacity = If(selectionMode <> IndoorSelectionMode.Invalid, -1, capacity)
      Sheets.Cells(0, 3).Editor = OutdoorCapacityEditorCreator.Create(unitType, _equipment, capacity, selectionMode)
      ' The cell is left empty. Callers such as SetValue write the capacity afterwards.
      Sheets.SetValue(0, 3, -1)
    End Sub

    Public Sub SetMaxSelectionCombo()
      Sheets.ManualInput() '選択されていると0を設定するため、値を確定しておく

      Dim outdoor = _editOutdoor.Clone()
      GetValue(outdoor)
      Dim creator As New SelectionRateComboCreator(Settings, _equipment)
      Sheets.Cells(0, 7).Editor = creator.Create(outdoor)
    End Sub

    ''' <summary>
    ''' Clamps to the smallest and largest combo values. Example: items 50 to 130 and 150 requested
    ''' give 130.
    ''' </summary>
    Public Sub SetMaxSelectionValue(ByVal maxSelection As Integer)
      Dim editor As SuperiorComboEditor = Sheets.Cells(0, 7).Editor

      Dim minimumValue As Double = Double.MaxValue
      Dim maximumValue As Double = Double.MinValue
      For Each li As ComboItem In editor.Items
        Dim value = Convert.ToDouble(li.Value)
        minimumValue = Math.Min(minimumValue, value)
        maximumValue = Math.Max(maximumValue, value)
      Next

      Dim result = Midarel.Common.Util.NumberUtils.Saturate(maxSelection, minimumValue, maximumValue)

      Sheets.SetValue(0, 7, result)
    End Sub

    Public Sub SetWiringSystemCombo()
      Dim items As New List(Of String)
      ' Distinct, non-empty groups from all units.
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
      Sheets.Cells(0, 12).Editor = editor

      ' Cleared after the rebuild. Callers write the text back.
      Sheets.SetValue(0, 12, Nothing)
    End Sub

    ''' <summary>
    ''' The order matters. The selection mode is normalized before the capacity combo is built. That
    ''' combo resets the capacity, so CapacityNo is written after it. The priority editors are
    ''' swapped in before their values are set. The high-heating value is set before
    ''' ChangeHighHeatingEnabled, which may clear it. The rate combo is built before its value.
    ''' </summary>
    Public Sub SetValue()
      Sheets.SetValue(0, 0, _editOutdoor.RefrigerantNo)
      Sheets.SetValue(0, 1, _editOutdoor.UnitName)
      Sheets.SetValue(0, 2, _editOutdoor.UnitType)
      Sheets.SetValue(0, 9, _editOutdoor.IndoorSelectionMode)
      ChangeIndoorSelectionModeEnabled()
      Sheets.SetValue(0, 10, _editOutdoor.CoolingWetForFAIntake)
      Sheets.SetValue(0, 11, _editOutdoor.HeatingDryForFAIntake)
      SetCapacityCombo(False)
      Sheets.SetValue(0, 3, _editOutdoor.CapacityNo)
      Sheets.SetValue(1, 3, _editOutdoor.CapacityAuto)
      ChangeCapacityControl(_editOutdoor.CapacityAuto)
      SetPriorityCheckboxVisible()
      Sheets.SetValue(2, 3, _editOutdoor.PrioritySet)
      Sheets.SetValue(2, 4, _editOutdoor.PriorityKeys.Contains("SinglePhaseSelection"))
      Sheets.SetValue(2, 5, _editOutdoor.PriorityKeys.Contains("Thailand"))
      Sheets.SetValue(0, 6, _editOutdoor.UseHighHeatingMode)
      ChangeHighHeatingEnabled()
      SetMaxSelectionCombo()
      SetMaxSelectionValue(_editOutdoor.MaxSelectionRate)
      Sheets.SetValue(0, 8, _editOutdoor.HotWaterSimultaneity)
      Sheets.SetText(0, 12, _editOutdoor.WiringSystem)

      Dim details = New Entity.OutdoorDetails(_editOutdoor, Settings, _equipment)

      ' Positions 1, 2 and 3 map to combo values 0, 1 and 2. Any other value leaves the cell
      ' unchanged.
      Select Case details.OutdoorUnitPosition
        Case 1
          Sheets.SetValue(0, 13, 0)
        Case 2
          Sheets.SetValue(0, 13, 1)
        Case 3
          Sheets.SetValue(0, 13, 2)
      End Select

      Sheets.SetValue(0, 14, _editOutdoor.PowerSupply)
      Sheets.SetValue(0, 15, _editOutdoor.ActualMainPipeLength)
      Sheets.SetValue(0, 16, _editOutdoor.EquivalentMainPipeLength)
      ' Rows are shown or hidden before the branch values are written.
      SetVisibleRow()
      Sheets.SetValue(0, 17, _editOutdoor.TShapeLA.Actual)
      Sheets.SetValue(0, 18, _editOutdoor.TShapeLB.Actual)
      Sheets.SetValue(0, 19, _editOutdoor.TShapeLA.Equivalent)
      Sheets.SetValue(0, 20, _editOutdoor.TShapeLB.Equivalent)
      Sheets.SetValue(0, 21, _editOutdoor.OutdoorLa.Actual)
      Sheets.SetValue(0, 22, _editOutdoor.OutdoorLb.Actual)
      Sheets.SetValue(0, 23, _editOutdoor.OutdoorLc.Actual)
      Sheets.SetValue(0, 24, _editOutdoor.OutdoorLd.Actual)
      Sheets.SetValue(0, 25, _editOutdoor.OutdoorLa.Equivalent)
      Sheets.SetValue(0, 26, _editOutdoor.OutdoorLb.Equivalent)
      Sheets.SetValue(0, 27, _editOutdoor.OutdoorLc.Equivalent)
      Sheets.SetValue(0, 28, _editOutdoor.OutdoorLd.Equivalent)
      Sheets.SetValue(0, 29, _editOutdoor.HightAB)
      Sheets.SetValue(0, 30, _editOutdoor.HightAC)
      Sheets.SetValue(0, 31, _editOutdoor.HightAD)
    End Sub

    Public Sub SetVisibleRow()
      ' All branch rows are shown first, then the ones the combination lacks are hidden.
      Sheets.ManualInput()
      For row = 17 To 31 Step 1
        Sheets.Rows(row).Hidden = False
      Next

      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)

      If Not unitType.IsSupportingCombination() Then
        GoTo hiddenAll
      End If

      Dim capacityNo As Integer = -1

      Dim onlyMaster = Sheets.GetValue(Of Boolean)(1, 3)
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
        capacityNo = Convert.ToInt32(Sheets.GetValue(0, 3))
      End If

      Dim capacity As Midarel.Entity.OutdoorCapacity = _equipment.GetOutdoorCapacity(unitType, capacityNo)
      If capacity Is Nothing Then GoTo hiddenAll
      ' Two combined models show only La, Lb and height AB. Three add the LA branch, Lc and height
      ' AC. Four show everything. Zero or one, a type without combination support, or an unknown
      ' capacity hides all branch rows.
      Select Case capacity.CombinedModel.Count
        Case 0, 1
          GoTo hiddenAll
        Case 2

          Sheets.Rows(17).Hidden = True
          Sheets.Rows(18).Hidden = True
          Sheets.Rows(23).Hidden = True
          Sheets.Rows(24).Hidden = True

          Sheets.Rows(19).Hidden = True
          Sheets.Rows(20).Hidden = True
          Sheets.Rows(27).Hidden = True
          Sheets.Rows(28).Hidden = True

          Sheets.Rows(30).Hidden = True
          Sheets.Rows(31).Hidden = True

        Case 3
          Sheets.Rows(18).Hidden = True
          Sheets.Rows(24).Hidden = True
          Sheets.Rows(20).Hidden = True
          Sheets.Rows(28).Hidden = True

          Sheets.Rows(31).Hidden = True
        Case 4
          'nop
      End Select
      Return

hiddenAll:
      For row = 17 To 31 Step 1
        Sheets.Rows(row).Hidden = True
      Next
    End Sub

    ''' <summary>
    ''' An unsupported option shows a blank label, and its disabled text takes the window colour, so
    ''' nothing shows.
    ''' </summary>
    Public Sub SetPriorityCheckboxVisible()
      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
      If _equipmentInfo.VisibleOfHighEfficiency(unitType) Then
        Sheets.Cells(2, 3).Editor = _highEfficiencyEditor
        Sheets.Cells(2, 3).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, 3).Editor = _blankEditor
        Sheets.Cells(2, 3).DisabledForeColor = SystemColors.Window
      End If

      If _equipmentInfo.VisibleOfSinglePhaseSelection(unitType) Then
        Sheets.Cells(2, 4).Editor = _singlePhaseEditor
        Sheets.Cells(2, 4).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, 4).Editor = _blankEditor
        Sheets.Cells(2, 4).DisabledForeColor = SystemColors.Window
      End If

      If _equipmentInfo.VisibleOfThailandModel(unitType) Then
        Sheets.Cells(2, 5).Editor = _thailandModelEditor
        Sheets.Cells(2, 5).DisabledForeColor = SystemColors.ControlText
      Else
        Sheets.Cells(2, 5).Editor = _blankEditor
        Sheets.Cells(2, 5).DisabledForeColor = SystemColors.Window
      End If

    End Sub

    ''' <summary>超高層をチェックします。</summary>
    Public Sub Validate()
      ' Only the three height cells in column 0 are checked. An excess only shows a warning and
      ' does not block the input.
      If Sheets.ActivePosition.Column <> 0 Then Return
      Select Case Sheets.ActivePosition.Row
        Case 29 To 31
          'nop
        Case Else
          Return
      End Select

      Dim unitType = Sheets.GetValue(Of UnitTypes)(0, 2)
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
