' Keeps the dialog's cooling dry-bulb, wet-bulb and room-humidity inputs consistent, converting
' between wet bulb and relative humidity in the unit picked by the Celsius/Fahrenheit radio
' buttons. ChangeHumidity derives humidity from dry and wet bulb, and ChangeCoolingWet derives wet
' bulb from dry bulb and humidity. Both bound the result by default ranges and share the
' _autoInputing flag, so neither runs while the other is writing its control. The two validators
' show warning 1103 and return True when a derived value leaves its default range. Pretreatment
' asks whether to save unsaved edits before the caller proceeds.
Imports Midarel.Common.Util

Partial Public Class DesignConditionDialog
    Inherits BaseWindow

    ''' <summary>
    ''' The True result means the humidity implied by dry bulb t1 and wet bulb t2 is outside the
    ''' default room-humidity range, and the user has been warned. While Initializing it returns
    ''' False at once, so loading values never shows the message.
    ''' </summary>
    Private Function ValidateTemperature(ByVal t1 As Double, ByVal t2 As Double) As Boolean
        If Initializing Then
            Return False
        End If
        Dim defaultEntity = (New Manager.DefaultManager).GetDefault
        Dim humidity = GetHumidity(t1, t2)
        If Not defaultEntity.RoomHumidity.Within(humidity) Then
            MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        End If
        Return False
    End Function

    Public Sub ChangeHumidity()
        ' Writing RoomHumidityNumericUpDown.Value below can raise its ValueChanged event.
        ' Returning early while the flag is set keeps a change that this method causes from
        ' starting another conversion mid-way.
        If Not _autoInputing Then
            _autoInputing = True
            Dim IndoorCoolingDry = Convert.ToDouble(IndoorCoolingDryNumericUpDown.Value)
            Dim IndoorCoolingWet = Convert.ToDouble(IndoorCoolingWetNumericUpDown.Value)
            Dim defaultEntity = (New Manager.DefaultManager).GetDefault

            ' The computed humidity is passed to NumberUtils.Saturate with the default
            ' room-humidity minimum and maximum. The value written back is therefore bounded by
            ' the same range that ValidateTemperature checks against.
            Dim humidity As Double = NumberUtils.Saturate(Me.GetHumidity(IndoorCoolingDry, IndoorCoolingWet), defaultEntity.RoomHumidity.Minimum, defaultEntity.RoomHumidity.Maximum)
            RoomHumidityNumericUpDown.Value = Convert.ToDecimal(humidity)
            _autoInputing = False
        End If
    End Sub

    Private Function GetHumidity(ByVal t1 As Double, ByVal t2 As Double) As Double
        ' IIf returns Object, which is converted to the enum. Any state other than Celsius checked
        ' means Fahrenheit, so both temperatures must be in that unit.
        Dim unit As Midarel.TemperatureUnits = IIf(Me.TemperatureCelsiusRadioButton.Checked, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)
        Return Calculater.HumidityCalculater.GetHumidity(t1, t2, unit)
    End Function

    ''' <summary>
    ''' Mirrors ValidateTemperature for the other direction. The wet bulb implied by dry bulb t1 and
    ''' humidity rh is checked against the cooling wet-bulb range of the temperature defaults. True
    ''' means out of range and already warned.
    ''' </summary>
    Private Function ValidateHumidity(ByVal t1 As Double, ByVal rh As Double) As Boolean
        If Initializing Then
            Return False
        End If
        Dim unit As Midarel.TemperatureUnits = IIf(Me.TemperatureCelsiusRadioButton.Checked, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)
        ' The defaults depend on equipment frequency, customer, vendor, unit and professional
        ' mode. AndAlso stops at a missing Settings, which then counts as not professional mode.
        Dim defaultEntity = (New Manager.TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, unit, Parameter.Settings IsNot Nothing AndAlso Parameter.Settings.IsProfessionalMode))
        Dim cw = GetCoolingWet(t1, rh)
        If Not defaultEntity.GetAllIndoorModelCoolingWetRange.Within(cw) Then
            MessageManager.Show(1103, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        End If
        Return False
    End Function

    Public Sub ChangeCoolingWet()
        If Not _autoInputing Then
            _autoInputing = True
            ' The unit is read again on each call. A switch between Celsius and Fahrenheit
            ' therefore picks a different default range as well as a different conversion.
            Dim u As TemperatureUnits = IIf(Me.TemperatureCelsiusRadioButton.Checked, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)
            Dim t As Double = CDbl(IndoorCoolingDryNumericUpDown.Value)
            Dim h As Double = CDbl(Me.RoomHumidityNumericUpDown.Value)
            Dim defaultEntity = (New Manager.TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, u, Parameter.Settings IsNot Nothing AndAlso Parameter.Settings.IsProfessionalMode))
            ' The control's own bounds are reset to the range for the current unit and mode before
            ' its Value is set. NumericUpDown rejects a Value outside its Minimum and Maximum.
            IndoorCoolingWetNumericUpDown.Maximum = defaultEntity.GetAllIndoorModelCoolingWetRange.Maximum
            IndoorCoolingWetNumericUpDown.Minimum = defaultEntity.GetAllIndoorModelCoolingWetRange.Minimum

            ' The bounds passed to Saturate are the same ones just applied to the control.
            Dim cw As Double = NumberUtils.Saturate(GetCoolingWet(t, h), defaultEntity.GetAllIndoorModelCoolingWetRange.Minimum, defaultEntity.GetAllIndoorModelCoolingWetRange.Maximum)
            IndoorCoolingWetNumericUpDown.Value = Convert.ToDecimal(cw)
            _autoInputing = False
        End If
    End Sub

    Private Function GetCoolingWet(ByVal t1 As Double, ByVal rh As Double) As Double
        Dim unit As Midarel.TemperatureUnits = IIf(Me.TemperatureCelsiusRadioButton.Checked, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)
        Return Calculater.HumidityCalculater.GetWetBulb(t1, rh, unit)
    End Function

    ''' <summary>
    ''' Every control listed here reports its change through Control_Changed. A new input on this
    ''' dialog needs its own line here to reach that handler.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler Me.NameToolStripComboBox.TextChanged, AddressOf Control_Changed
        AddHandler Me.CurrencyTextBox.TextChanged, AddressOf Control_Changed
        AddHandler Me.DecimalDigitComboBox.SelectedIndexChanged, AddressOf Control_Changed
        AddHandler Me.TemperatureCelsiusRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.TemperatureFahrenheitRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.DiameterMmRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.DiameterInchRadioButton.CheckedChanged, AddressOf Control_Changed

        AddHandler Me.IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.RoomHumidityNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.IndoorHeatingWetNumericUpDown.ValueChanged, AddressOf Control_Changed

        AddHandler Me.FanSpeedComboBox.SelectedIndexChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorHighRatedNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorHighSensibleNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorMediumRatedNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorMediumSensibleNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorLowRatedNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.FanSpeedFactorLowSensibleNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.CapacityAutoCheckBox.CheckedChanged, AddressOf Control_Changed

        AddHandler Me.RemoteControllerComboBox.SelectedIndexChanged, AddressOf Control_Changed

        AddHandler Me.OutdoorCoolingNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.OutdoorHeatingNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.UseBuildingDiversityCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.BuildingDiversityNumericUpDown.ValueChanged, AddressOf Control_Changed

        AddHandler Me.OutdoorCapacityLoadSelectionCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.UseHighHeatingModeCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.PermitOverCapacitySelectionCheckBox.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.UseHighCapacityModeCheckBox.CheckedChanged, AddressOf Control_Changed

        AddHandler Me.AltitudeOutdoorCoolingNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.AltitudeOutdoorHeatingNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.AltitudeIndoorCoolingNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.AltitudeIndoorHeatingNumericUpDown.ValueChanged, AddressOf Control_Changed
    End Sub

    '''<summary>事前処理</summary>
    Private Function Pretreatment(ByVal defaultConditionCheck As Boolean) As Boolean
        ' The True result lets the caller continue. It comes without a prompt when nothing is
        ' unsaved.
        If Me.IsSaved Then
            Return True
        End If
        Dim result = Me.MessageManager.Show(3701, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        Select Case result
            Case Windows.Forms.DialogResult.Yes
                '保存
                If Not Check(defaultConditionCheck) Then
                    Return False
                End If
                SetValues(defaultConditionCheck)
                Exit Select
            Case Windows.Forms.DialogResult.No
                ' No keeps nothing but marks the dialog saved, so later calls pass without asking
                ' again.
                Me.IsSaved = True
                Exit Select
            ' Cancel stops the caller without changing IsSaved.
            Case Windows.Forms.DialogResult.Cancel
                Return False
        End Select
        Return True
    End Function
End Class
