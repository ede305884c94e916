' Part of the settings dialog. It routes every edit on the dialog's panels to one shared change
' handler, asks the user before rule checks are relaxed, and formats pipe diameters for display.
' AddEventHandler subscribes the check boxes, radio buttons, sheets, text boxes, date picker and
' numeric input to Control_Changed. ConfirmChangeRule compares the stored OptionSetting.Specify
' flags with the current check box states. GetPipeDisplayString converts a diameter string through
' the NotationManager singleton for the chosen unit.
Imports System.Windows.Forms
Imports GrapeCity.Framework.BaseGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Midarel.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Converter
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control

Partial Public Class SettingDialog
    Inherits BaseWindow


#Region "初期化"

    ''' <summary>イベントハンドラ設定</summary>
    Private Sub AddEventHandler()
        '表設定パネル
        AddHandler ViewSettingSheet.CellCheckedChanged, AddressOf Control_Changed
        ' Each subscription adds another handler, so calling this method twice would make
        ' Control_Changed run twice for one edit.
        AddHandler UnitMessageDialogCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler ProjectMessageDialogCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler PipingRuleCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutdoorPipeLengthCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler IndoorPipeLengthCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler IndoorCoolingCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler IndoorCoolingCapacityCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler IndoorSensibleCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler IndoorHeatingCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler PriorityCoolingOnlyCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutdoorCorrectionCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler ConnectingMarginCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler EquivalentFactorCheckBox.CheckedChanged, AddressOf Control_Changed
        ' ValueChanged fires on each step of the up/down arrows as well as on typed values.
        AddHandler EquivalentFactorNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler HorsepowerCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorNameCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorTypeCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorModelCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorPowerCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorCoolingCapacityCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorHeatingCapacityCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorFloorCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputIndoorTenantCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputOutdoorNameCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputOutdoorTypeCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputOutdoorModelCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputOutdoorPowerCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputOutdoorCentralCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputPipeSizeCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputPipeLengthCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputCentralControllerCheckBox.CheckedChanged, AddressOf Control_Changed
        ' WinForms raises CheckedChanged on both the radio button losing the check and the one
        ' gaining it, so one selection calls Control_Changed twice.
        AddHandler OutputLineAllRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputLinePipingRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputLineWiringRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler TableSystemSheet.CellCheckedChanged, AddressOf Control_Changed
        AddHandler TableIndoorSheet.CellCheckedChanged, AddressOf Control_Changed
        AddHandler TableOutdoorSheet.CellCheckedChanged, AddressOf Control_Changed
        AddHandler DrawingFrameNameTextBox.TextChanged, AddressOf Control_Changed
        AddHandler DrawingPropertyNameTextBox.TextChanged, AddressOf Control_Changed
        AddHandler DrawingNameTextBox.TextChanged, AddressOf Control_Changed
        AddHandler DrawingDateTimePicker.ValueChanged, AddressOf Control_Changed
        AddHandler DrawingNoTextBox.TextChanged, AddressOf Control_Changed
        AddHandler ElectricalProtectionCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler OutputActualSizeCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler ShieldWireDrawingCheckBox.CheckedChanged, AddressOf Control_Changed

        ' TextChanged fires on every keystroke, so the shared handler runs once per character
        ' typed.
        AddHandler UrlLinkTextBox.TextChanged, AddressOf Control_Changed

    End Sub

#End Region

#Region "確認メソッド"

    ''' <summary>
    ''' Returns True when no check is being relaxed, or when the user confirms the prompt. Returns
    ''' False only when a check is relaxed and the user does not press OK.
    ''' </summary>
    Private Function ConfirmChangeRule() As Boolean

        Dim CanChange As Boolean = True

        ' Becomes True as soon as any condition below finds that a check would be loosened
        ' compared with the stored setting.
        Dim val As Boolean = False

        With Me.OptionSetting.Specify

            ' Stored check on but box now unchecked counts as loosening. For example,
            ' PipingRuleCheck True with the box cleared sets val to True.
            val = val OrElse (.PipingRuleCheck And Not Me.PipingRuleCheckBox.Checked)

            val = val OrElse (.IndoorPipeDiffCheck And Not Me.IndoorPipeLengthCheckBox.Checked)

            val = val OrElse (.OutdoorPipeLengthCheck And Not Me.OutdoorPipeLengthCheckBox.Checked)

            val = val OrElse (.IndoorCoolingCheck And Not Me.IndoorCoolingCheckBox.Checked)

            ' Works the other way round: here, checking the box while the stored flag is off
            ' counts as loosening. The same holds for the sensible flag below.
            val = val OrElse (Not .IndoorOnlyCoolingCheck And Me.IndoorCoolingCapacityCheckBox.Checked)

            val = val OrElse (Not .IndoorOnlySensibleCheck And Me.IndoorSensibleCheckBox.Checked)

            ' Clearing the heating box only prompts when PriorityCoolingOnlyCheckBox is also
            ' unchecked.
            val = val OrElse (.IndoorHeatingCheck And Not Me.IndoorHeatingCheckBox.Checked And Not Me.PriorityCoolingOnlyCheckBox.Checked)

        End With

        ' The dialog is shown only when val is True. Cancel, or closing the message box, returns a
        ' result other than OK and blocks the change.
        If val AndAlso Not Me.MessageManager.Show(CType(1100, Integer), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            CanChange = False
        End If

        Return CanChange

    End Function

#End Region

    Protected Function GetPipeDisplayString(ByVal source As String, ByVal afterUnit As DiameterUnits) As String
        Dim sm As NotationManager = Midarel.St.Manager.NotationManager.Instance()

        If afterUnit = DiameterUnits.Inchi Then
            ' Parses with the current culture and writes with the invariant culture. A non-numeric
            ' source throws here.
            Dim _m_val As String = Double.Parse(source).ToString(System.Globalization.CultureInfo.InvariantCulture)

            Return sm.GetIntiString(_m_val)
        Else
            ' The millimetre path converts first and parses afterwards, unlike the inch path.
            Dim temp As String = sm.GetMillimeterString(source)

            ' An empty or Nothing conversion result gives String.Empty instead of a parse
            ' exception.
            If Not String.IsNullOrEmpty(temp) Then
                ' Parses with the invariant culture and formats with the current culture, which
                ' drops trailing zeros. For example, "9.50" becomes 9.5, which displays as "9.5",
                ' or "9,5" in a comma-decimal culture.
                Return Double.Parse(temp.ToString, System.Globalization.CultureInfo.InvariantCulture).ToString()
            Else
                Return String.Empty
            End If

        End If

    End Function

End Class
