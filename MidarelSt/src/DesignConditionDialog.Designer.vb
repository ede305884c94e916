Partial Class DesignConditionDialog
    Inherits Midarel.St.BaseWindow

    '''<summary>
    '''Required method for Designer support - do not modify 
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter9 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter10 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter11 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter12 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter13 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter14 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter15 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter16 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter17 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter18 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter19 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter20 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter21 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter22 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter23 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter24 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter25 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter26 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter27 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter28 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter29 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter30 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter31 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter32 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter33 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter34 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter35 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter36 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter37 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter38 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter39 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter40 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter41 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter42 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.UnitSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.DiameterLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DiameterPanel = New System.Windows.Forms.Panel
        Me.DiameterInchRadioButton = New System.Windows.Forms.RadioButton
        Me.DiameterMmRadioButton = New System.Windows.Forms.RadioButton
        Me.TemperaturePanel = New System.Windows.Forms.Panel
        Me.TemperatureFahrenheitRadioButton = New System.Windows.Forms.RadioButton
        Me.TemperatureCelsiusRadioButton = New System.Windows.Forms.RadioButton
        Me.TemperatureLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DecimalDigitComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.DecimalDigitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CurrencyTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.CurrencyLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.UnitParameterGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.AltitudeConditionGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.AltitudeConditionTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.BasicLabel1 = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.AltitudeConditionCoolingLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.AltitudeOutdoorHeatingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.AltitudeConditionHeatingLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.AltitudeConditionIndoorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.AltitudeConditionOutdoorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.AltitudeOutdoorCoolingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.AltitudeIndoorCoolingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.AltitudeIndoorHeatingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CapacityModeSelectionGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.UseHighCapacityModeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.SetAllUnitsButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OutdoorParameterGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.UseHighHeatingModeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.PermitOverCapacitySelectionCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutdoorCapacityLoadSelectionCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.UseBuildingDiversityCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutdoorHeatingWetLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.OutdoorCoolingDryLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.BuildingDiversityNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.OutdoorHeatingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.OutdoorCoolingNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.IndoorParameterGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.FanSpeedFactorTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.PlaceHolderLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedRatedHeaderLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedFactorHighSensibleNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.FanSpeedSensibleHeaderLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedFactorMediumLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedFactorLowLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedFactorHighLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedFactorHighRatedNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.FanSpeedFactorMediumRatedNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.FanSpeedFactorLowRatedNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.FanSpeedFactorLowSensibleNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.FanSpeedFactorMediumSensibleNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.RemoteControllerComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.IndoorHeatingWetNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.RoomHumidityNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.IndoorCoolingWetNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.IndoorCoolingDryNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CapacityAutoCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.FanSpeedComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.RemoteControllerLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CapacityAutoLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FanSpeedLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.IndoorHeatingWetLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.RoomHumidityLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.IndoorCoolingWetLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.IndoorCoolingDryLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileCloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NameToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.UnitSettingGroupBox.SuspendLayout()
        Me.DiameterPanel.SuspendLayout()
        Me.TemperaturePanel.SuspendLayout()
        Me.UnitParameterGroupBox.SuspendLayout()
        Me.AltitudeConditionGroupBox.SuspendLayout()
        Me.AltitudeConditionTableLayoutPanel.SuspendLayout()
        CType(Me.AltitudeOutdoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AltitudeOutdoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AltitudeIndoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AltitudeIndoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CapacityModeSelectionGroupBox.SuspendLayout()
        Me.OutdoorParameterGroupBox.SuspendLayout()
        CType(Me.BuildingDiversityNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutdoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutdoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IndoorParameterGroupBox.SuspendLayout()
        Me.FanSpeedFactorTableLayoutPanel.SuspendLayout()
        CType(Me.FanSpeedFactorHighSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanSpeedFactorHighRatedNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanSpeedFactorMediumRatedNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanSpeedFactorLowRatedNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanSpeedFactorLowSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanSpeedFactorMediumSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndoorHeatingWetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RoomHumidityNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndoorCoolingWetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndoorCoolingDryNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusBar)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitSettingGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitParameterGroupBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(964, 548)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(964, 622)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(964, 22)
        Me.MasterStatusBar.SizingGrip = False
        Me.MasterStatusBar.TabIndex = 1
        '
        'UnitSettingGroupBox
        '
        Me.UnitSettingGroupBox.Controls.Add(Me.DiameterLabel)
        Me.UnitSettingGroupBox.Controls.Add(Me.DiameterPanel)
        Me.UnitSettingGroupBox.Controls.Add(Me.TemperaturePanel)
        Me.UnitSettingGroupBox.Controls.Add(Me.TemperatureLabel)
        Me.UnitSettingGroupBox.Controls.Add(Me.DecimalDigitComboBox)
        Me.UnitSettingGroupBox.Controls.Add(Me.DecimalDigitLabel)
        Me.UnitSettingGroupBox.Controls.Add(Me.CurrencyTextBox)
        Me.UnitSettingGroupBox.Controls.Add(Me.CurrencyLabel)
        Me.UnitSettingGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.UnitSettingGroupBox.Name = "UnitSettingGroupBox"
        Me.UnitSettingGroupBox.Size = New System.Drawing.Size(940, 86)
        Me.UnitSettingGroupBox.TabIndex = 0
        Me.UnitSettingGroupBox.TabStop = False
        Me.UnitSettingGroupBox.Text = "Unit setting"
        '
        'DiameterLabel
        '
        Me.DiameterLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.DiameterLabel.CustomFormatter = CustomFormatter1
        Me.DiameterLabel.Location = New System.Drawing.Point(483, 51)
        Me.DiameterLabel.Name = "DiameterLabel"
        Me.DiameterLabel.Size = New System.Drawing.Size(51, 12)
        Me.DiameterLabel.TabIndex = 5
        Me.DiameterLabel.Text = "Diameter"
        Me.DiameterLabel.Value = "Diameter"
        '
        'DiameterPanel
        '
        Me.DiameterPanel.Controls.Add(Me.DiameterInchRadioButton)
        Me.DiameterPanel.Controls.Add(Me.DiameterMmRadioButton)
        Me.DiameterPanel.Location = New System.Drawing.Point(690, 47)
        Me.DiameterPanel.Name = "DiameterPanel"
        Me.DiameterPanel.Size = New System.Drawing.Size(193, 20)
        Me.DiameterPanel.TabIndex = 5
        '
        'DiameterInchRadioButton
        '
        Me.DiameterInchRadioButton.AutoSize = True
        Me.DiameterInchRadioButton.Location = New System.Drawing.Point(87, 2)
        Me.DiameterInchRadioButton.Name = "DiameterInchRadioButton"
        Me.DiameterInchRadioButton.Size = New System.Drawing.Size(44, 16)
        Me.DiameterInchRadioButton.TabIndex = 1
        Me.DiameterInchRadioButton.TabStop = True
        Me.DiameterInchRadioButton.Text = "inch"
        Me.DiameterInchRadioButton.UseVisualStyleBackColor = True
        '
        'DiameterMmRadioButton
        '
        Me.DiameterMmRadioButton.AutoSize = True
        Me.DiameterMmRadioButton.Location = New System.Drawing.Point(4, 2)
        Me.DiameterMmRadioButton.Name = "DiameterMmRadioButton"
        Me.DiameterMmRadioButton.Size = New System.Drawing.Size(41, 16)
        Me.DiameterMmRadioButton.TabIndex = 0
        Me.DiameterMmRadioButton.TabStop = True
        Me.DiameterMmRadioButton.Text = "mm"
        Me.DiameterMmRadioButton.UseVisualStyleBackColor = True
        '
        'TemperaturePanel
        '
        Me.TemperaturePanel.Controls.Add(Me.TemperatureFahrenheitRadioButton)
        Me.TemperaturePanel.Controls.Add(Me.TemperatureCelsiusRadioButton)
        Me.TemperaturePanel.Location = New System.Drawing.Point(690, 21)
        Me.TemperaturePanel.Name = "TemperaturePanel"
        Me.TemperaturePanel.Size = New System.Drawing.Size(193, 20)
        Me.TemperaturePanel.TabIndex = 4
        '
        'TemperatureFahrenheitRadioButton
        '
        Me.TemperatureFahrenheitRadioButton.AutoSize = True
        Me.TemperatureFahrenheitRadioButton.Location = New System.Drawing.Point(87, 2)
        Me.TemperatureFahrenheitRadioButton.Name = "TemperatureFahrenheitRadioButton"
        Me.TemperatureFahrenheitRadioButton.Size = New System.Drawing.Size(30, 16)
        Me.TemperatureFahrenheitRadioButton.TabIndex = 1
        Me.TemperatureFahrenheitRadioButton.TabStop = True
        Me.TemperatureFahrenheitRadioButton.Text = "F"
        Me.TemperatureFahrenheitRadioButton.UseVisualStyleBackColor = True
        '
        'TemperatureCelsiusRadioButton
        '
        Me.TemperatureCelsiusRadioButton.AutoSize = True
        Me.TemperatureCelsiusRadioButton.Location = New System.Drawing.Point(4, 2)
        Me.TemperatureCelsiusRadioButton.Name = "TemperatureCelsiusRadioButton"
        Me.TemperatureCelsiusRadioButton.Size = New System.Drawing.Size(31, 16)
        Me.TemperatureCelsiusRadioButton.TabIndex = 0
        Me.TemperatureCelsiusRadioButton.TabStop = True
        Me.TemperatureCelsiusRadioButton.Text = "C"
        Me.TemperatureCelsiusRadioButton.UseVisualStyleBackColor = True
        '
        'TemperatureLabel
        '
        Me.TemperatureLabel.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.TemperatureLabel.CustomFormatter = CustomFormatter2
        Me.TemperatureLabel.Location = New System.Drawing.Point(483, 25)
        Me.TemperatureLabel.Name = "TemperatureLabel"
        Me.TemperatureLabel.Size = New System.Drawing.Size(92, 12)
        Me.TemperatureLabel.TabIndex = 4
        Me.TemperatureLabel.Text = "Temperature unit"
        Me.TemperatureLabel.Value = "Temperature unit"
        '
        'DecimalDigitComboBox
        '
        Me.DecimalDigitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DecimalDigitComboBox.Location = New System.Drawing.Point(224, 48)
        Me.DecimalDigitComboBox.MaxLength = 128
        Me.DecimalDigitComboBox.Name = "DecimalDigitComboBox"
        Me.DecimalDigitComboBox.Size = New System.Drawing.Size(80, 20)
        Me.DecimalDigitComboBox.TabIndex = 3
        '
        'DecimalDigitLabel
        '
        Me.DecimalDigitLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.DecimalDigitLabel.CustomFormatter = CustomFormatter3
        Me.DecimalDigitLabel.Location = New System.Drawing.Point(19, 51)
        Me.DecimalDigitLabel.Name = "DecimalDigitLabel"
        Me.DecimalDigitLabel.Size = New System.Drawing.Size(77, 12)
        Me.DecimalDigitLabel.TabIndex = 2
        Me.DecimalDigitLabel.Text = "Decimal place"
        Me.DecimalDigitLabel.Value = "Decimal place"
        '
        'CurrencyTextBox
        '
        CustomFormatter4.FormatPattern = ""
        Me.CurrencyTextBox.CustomFormatter = CustomFormatter4
        Me.CurrencyTextBox.Location = New System.Drawing.Point(224, 22)
        Me.CurrencyTextBox.Name = "CurrencyTextBox"
        Me.CurrencyTextBox.Size = New System.Drawing.Size(80, 19)
        Me.CurrencyTextBox.TabIndex = 1
        Me.CurrencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CurrencyLabel
        '
        Me.CurrencyLabel.AutoSize = True
        CustomFormatter5.FormatPattern = ""
        Me.CurrencyLabel.CustomFormatter = CustomFormatter5
        Me.CurrencyLabel.Location = New System.Drawing.Point(19, 25)
        Me.CurrencyLabel.Name = "CurrencyLabel"
        Me.CurrencyLabel.Size = New System.Drawing.Size(74, 12)
        Me.CurrencyLabel.TabIndex = 0
        Me.CurrencyLabel.Text = "Currency unit"
        Me.CurrencyLabel.Value = "Currency unit"
        '
        'UnitParameterGroupBox
        '
        Me.UnitParameterGroupBox.Controls.Add(Me.AltitudeConditionGroupBox)
        Me.UnitParameterGroupBox.Controls.Add(Me.CapacityModeSelectionGroupBox)
        Me.UnitParameterGroupBox.Controls.Add(Me.SetAllUnitsButton)
        Me.UnitParameterGroupBox.Controls.Add(Me.OutdoorParameterGroupBox)
        Me.UnitParameterGroupBox.Controls.Add(Me.IndoorParameterGroupBox)
        Me.UnitParameterGroupBox.Location = New System.Drawing.Point(12, 110)
        Me.UnitParameterGroupBox.Name = "UnitParameterGroupBox"
        Me.UnitParameterGroupBox.Size = New System.Drawing.Size(940, 424)
        Me.UnitParameterGroupBox.TabIndex = 1
        Me.UnitParameterGroupBox.TabStop = False
        Me.UnitParameterGroupBox.Text = "Unit Parameter"
        '
        'AltitudeConditionGroupBox
        '
        Me.AltitudeConditionGroupBox.Controls.Add(Me.AltitudeConditionTableLayoutPanel)
        Me.AltitudeConditionGroupBox.Location = New System.Drawing.Point(475, 284)
        Me.AltitudeConditionGroupBox.Name = "AltitudeConditionGroupBox"
        Me.AltitudeConditionGroupBox.Size = New System.Drawing.Size(451, 101)
        Me.AltitudeConditionGroupBox.TabIndex = 3
        Me.AltitudeConditionGroupBox.TabStop = False
        Me.AltitudeConditionGroupBox.Text = "Altitude Condition"
        '
        'AltitudeConditionTableLayoutPanel
        '
        Me.AltitudeConditionTableLayoutPanel.ColumnCount = 3
        Me.AltitudeConditionTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AltitudeConditionTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.AltitudeConditionTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.BasicLabel1, 0, 0)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeConditionCoolingLabel, 1, 0)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeOutdoorHeatingNumericUpDown, 2, 1)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeConditionHeatingLabel, 2, 0)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeConditionIndoorLabel, 0, 2)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeConditionOutdoorLabel, 0, 1)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeOutdoorCoolingNumericUpDown, 1, 1)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeIndoorCoolingNumericUpDown, 1, 2)
        Me.AltitudeConditionTableLayoutPanel.Controls.Add(Me.AltitudeIndoorHeatingNumericUpDown, 2, 2)
        Me.AltitudeConditionTableLayoutPanel.Location = New System.Drawing.Point(12, 14)
        Me.AltitudeConditionTableLayoutPanel.Name = "AltitudeConditionTableLayoutPanel"
        Me.AltitudeConditionTableLayoutPanel.Padding = New System.Windows.Forms.Padding(1)
        Me.AltitudeConditionTableLayoutPanel.RowCount = 3
        Me.AltitudeConditionTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.AltitudeConditionTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.AltitudeConditionTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.AltitudeConditionTableLayoutPanel.Size = New System.Drawing.Size(426, 70)
        Me.AltitudeConditionTableLayoutPanel.TabIndex = 0
        '
        'BasicLabel1
        '
        Me.BasicLabel1.AutoSize = True
        CustomFormatter6.FormatPattern = ""
        Me.BasicLabel1.CustomFormatter = CustomFormatter6
        Me.BasicLabel1.Location = New System.Drawing.Point(4, 1)
        Me.BasicLabel1.Name = "BasicLabel1"
        Me.BasicLabel1.Size = New System.Drawing.Size(0, 12)
        Me.BasicLabel1.TabIndex = 0
        Me.BasicLabel1.Value = ""
        '
        'AltitudeConditionCoolingLabel
        '
        CustomFormatter7.FormatPattern = ""
        Me.AltitudeConditionCoolingLabel.CustomFormatter = CustomFormatter7
        Me.AltitudeConditionCoolingLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeConditionCoolingLabel.Location = New System.Drawing.Point(254, 1)
        Me.AltitudeConditionCoolingLabel.Name = "AltitudeConditionCoolingLabel"
        Me.AltitudeConditionCoolingLabel.Size = New System.Drawing.Size(81, 22)
        Me.AltitudeConditionCoolingLabel.TabIndex = 1
        Me.AltitudeConditionCoolingLabel.Text = "Cooling"
        Me.AltitudeConditionCoolingLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AltitudeConditionCoolingLabel.Value = "Cooling"
        '
        'AltitudeOutdoorHeatingNumericUpDown
        '
        CustomFormatter8.FormatPattern = ""
        Me.AltitudeOutdoorHeatingNumericUpDown.CustomFormatter = CustomFormatter8
        Me.AltitudeOutdoorHeatingNumericUpDown.DecimalPlaces = 3
        Me.AltitudeOutdoorHeatingNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeOutdoorHeatingNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeOutdoorHeatingNumericUpDown.Location = New System.Drawing.Point(341, 26)
        Me.AltitudeOutdoorHeatingNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 196608})
        Me.AltitudeOutdoorHeatingNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeOutdoorHeatingNumericUpDown.Name = "AltitudeOutdoorHeatingNumericUpDown"
        Me.AltitudeOutdoorHeatingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AltitudeOutdoorHeatingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.AltitudeOutdoorHeatingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.AltitudeOutdoorHeatingNumericUpDown.TabIndex = 5
        Me.AltitudeOutdoorHeatingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AltitudeOutdoorHeatingNumericUpDown.Value = New Decimal(New Integer() {1000, 0, 0, 196608})
        '
        'AltitudeConditionHeatingLabel
        '
        CustomFormatter9.FormatPattern = ""
        Me.AltitudeConditionHeatingLabel.CustomFormatter = CustomFormatter9
        Me.AltitudeConditionHeatingLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeConditionHeatingLabel.Location = New System.Drawing.Point(341, 1)
        Me.AltitudeConditionHeatingLabel.Name = "AltitudeConditionHeatingLabel"
        Me.AltitudeConditionHeatingLabel.Size = New System.Drawing.Size(81, 22)
        Me.AltitudeConditionHeatingLabel.TabIndex = 2
        Me.AltitudeConditionHeatingLabel.Text = "Heating"
        Me.AltitudeConditionHeatingLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AltitudeConditionHeatingLabel.Value = "Heating"
        '
        'AltitudeConditionIndoorLabel
        '
        CustomFormatter10.FormatPattern = ""
        Me.AltitudeConditionIndoorLabel.CustomFormatter = CustomFormatter10
        Me.AltitudeConditionIndoorLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeConditionIndoorLabel.Location = New System.Drawing.Point(4, 45)
        Me.AltitudeConditionIndoorLabel.Name = "AltitudeConditionIndoorLabel"
        Me.AltitudeConditionIndoorLabel.Size = New System.Drawing.Size(244, 24)
        Me.AltitudeConditionIndoorLabel.TabIndex = 6
        Me.AltitudeConditionIndoorLabel.Text = "Indoor unit"
        Me.AltitudeConditionIndoorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AltitudeConditionIndoorLabel.Value = "Indoor unit"
        '
        'AltitudeConditionOutdoorLabel
        '
        CustomFormatter11.FormatPattern = ""
        Me.AltitudeConditionOutdoorLabel.CustomFormatter = CustomFormatter11
        Me.AltitudeConditionOutdoorLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeConditionOutdoorLabel.Location = New System.Drawing.Point(4, 23)
        Me.AltitudeConditionOutdoorLabel.Name = "AltitudeConditionOutdoorLabel"
        Me.AltitudeConditionOutdoorLabel.Size = New System.Drawing.Size(244, 22)
        Me.AltitudeConditionOutdoorLabel.TabIndex = 3
        Me.AltitudeConditionOutdoorLabel.Text = "Outdoor unit"
        Me.AltitudeConditionOutdoorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AltitudeConditionOutdoorLabel.Value = "Outdoor unit"
        '
        'AltitudeOutdoorCoolingNumericUpDown
        '
        CustomFormatter12.FormatPattern = ""
        Me.AltitudeOutdoorCoolingNumericUpDown.CustomFormatter = CustomFormatter12
        Me.AltitudeOutdoorCoolingNumericUpDown.DecimalPlaces = 3
        Me.AltitudeOutdoorCoolingNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeOutdoorCoolingNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeOutdoorCoolingNumericUpDown.Location = New System.Drawing.Point(254, 26)
        Me.AltitudeOutdoorCoolingNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 196608})
        Me.AltitudeOutdoorCoolingNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeOutdoorCoolingNumericUpDown.Name = "AltitudeOutdoorCoolingNumericUpDown"
        Me.AltitudeOutdoorCoolingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AltitudeOutdoorCoolingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.AltitudeOutdoorCoolingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.AltitudeOutdoorCoolingNumericUpDown.TabIndex = 4
        Me.AltitudeOutdoorCoolingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AltitudeOutdoorCoolingNumericUpDown.Value = New Decimal(New Integer() {1000, 0, 0, 196608})
        '
        'AltitudeIndoorCoolingNumericUpDown
        '
        CustomFormatter13.FormatPattern = ""
        Me.AltitudeIndoorCoolingNumericUpDown.CustomFormatter = CustomFormatter13
        Me.AltitudeIndoorCoolingNumericUpDown.DecimalPlaces = 3
        Me.AltitudeIndoorCoolingNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeIndoorCoolingNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeIndoorCoolingNumericUpDown.Location = New System.Drawing.Point(254, 48)
        Me.AltitudeIndoorCoolingNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 196608})
        Me.AltitudeIndoorCoolingNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeIndoorCoolingNumericUpDown.Name = "AltitudeIndoorCoolingNumericUpDown"
        Me.AltitudeIndoorCoolingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AltitudeIndoorCoolingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.AltitudeIndoorCoolingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.AltitudeIndoorCoolingNumericUpDown.TabIndex = 7
        Me.AltitudeIndoorCoolingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AltitudeIndoorCoolingNumericUpDown.Value = New Decimal(New Integer() {1000, 0, 0, 196608})
        '
        'AltitudeIndoorHeatingNumericUpDown
        '
        CustomFormatter14.FormatPattern = ""
        Me.AltitudeIndoorHeatingNumericUpDown.CustomFormatter = CustomFormatter14
        Me.AltitudeIndoorHeatingNumericUpDown.DecimalPlaces = 3
        Me.AltitudeIndoorHeatingNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AltitudeIndoorHeatingNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeIndoorHeatingNumericUpDown.Location = New System.Drawing.Point(341, 48)
        Me.AltitudeIndoorHeatingNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 196608})
        Me.AltitudeIndoorHeatingNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.AltitudeIndoorHeatingNumericUpDown.Name = "AltitudeIndoorHeatingNumericUpDown"
        Me.AltitudeIndoorHeatingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AltitudeIndoorHeatingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.AltitudeIndoorHeatingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.AltitudeIndoorHeatingNumericUpDown.TabIndex = 8
        Me.AltitudeIndoorHeatingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AltitudeIndoorHeatingNumericUpDown.Value = New Decimal(New Integer() {1000, 0, 0, 196608})
        '
        'CapacityModeSelectionGroupBox
        '
        Me.CapacityModeSelectionGroupBox.Controls.Add(Me.UseHighCapacityModeCheckBox)
        Me.CapacityModeSelectionGroupBox.Location = New System.Drawing.Point(11, 338)
        Me.CapacityModeSelectionGroupBox.Name = "CapacityModeSelectionGroupBox"
        Me.CapacityModeSelectionGroupBox.Size = New System.Drawing.Size(451, 48)
        Me.CapacityModeSelectionGroupBox.TabIndex = 1
        Me.CapacityModeSelectionGroupBox.TabStop = False
        Me.CapacityModeSelectionGroupBox.Text = "Capacity Mode Selection"
        '
        'UseHighCapacityModeCheckBox
        '
        Me.UseHighCapacityModeCheckBox.AutoSize = True
        Me.UseHighCapacityModeCheckBox.Location = New System.Drawing.Point(18, 18)
        Me.UseHighCapacityModeCheckBox.Name = "UseHighCapacityModeCheckBox"
        Me.UseHighCapacityModeCheckBox.Size = New System.Drawing.Size(127, 16)
        Me.UseHighCapacityModeCheckBox.TabIndex = 0
        Me.UseHighCapacityModeCheckBox.Text = "High Capacity Mode"
        Me.UseHighCapacityModeCheckBox.UseVisualStyleBackColor = True
        '
        'SetAllUnitsButton
        '
        Me.SetAllUnitsButton.Location = New System.Drawing.Point(775, 392)
        Me.SetAllUnitsButton.Name = "SetAllUnitsButton"
        Me.SetAllUnitsButton.Size = New System.Drawing.Size(151, 23)
        Me.SetAllUnitsButton.TabIndex = 4
        Me.SetAllUnitsButton.Text = "Set All Units"
        Me.SetAllUnitsButton.UseVisualStyleBackColor = True
        '
        'OutdoorParameterGroupBox
        '
        Me.OutdoorParameterGroupBox.Controls.Add(Me.UseHighHeatingModeCheckBox)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.PermitOverCapacitySelectionCheckBox)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.OutdoorCapacityLoadSelectionCheckBox)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.UseBuildingDiversityCheckBox)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.OutdoorHeatingWetLabel)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.OutdoorCoolingDryLabel)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.BuildingDiversityNumericUpDown)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.OutdoorHeatingNumericUpDown)
        Me.OutdoorParameterGroupBox.Controls.Add(Me.OutdoorCoolingNumericUpDown)
        Me.OutdoorParameterGroupBox.Location = New System.Drawing.Point(475, 26)
        Me.OutdoorParameterGroupBox.Name = "OutdoorParameterGroupBox"
        Me.OutdoorParameterGroupBox.Size = New System.Drawing.Size(451, 247)
        Me.OutdoorParameterGroupBox.TabIndex = 2
        Me.OutdoorParameterGroupBox.TabStop = False
        Me.OutdoorParameterGroupBox.Text = "Outdoor unit default parameter"
        '
        'UseHighHeatingModeCheckBox
        '
        Me.UseHighHeatingModeCheckBox.AutoSize = True
        Me.UseHighHeatingModeCheckBox.Location = New System.Drawing.Point(18, 181)
        Me.UseHighHeatingModeCheckBox.Name = "UseHighHeatingModeCheckBox"
        Me.UseHighHeatingModeCheckBox.Size = New System.Drawing.Size(121, 16)
        Me.UseHighHeatingModeCheckBox.TabIndex = 7
        Me.UseHighHeatingModeCheckBox.Text = "High Heating Mode"
        Me.UseHighHeatingModeCheckBox.UseVisualStyleBackColor = True
        '
        'PermitOverCapacitySelectionCheckBox
        '
        Me.PermitOverCapacitySelectionCheckBox.AutoSize = True
        Me.PermitOverCapacitySelectionCheckBox.Location = New System.Drawing.Point(18, 203)
        Me.PermitOverCapacitySelectionCheckBox.Name = "PermitOverCapacitySelectionCheckBox"
        Me.PermitOverCapacitySelectionCheckBox.Size = New System.Drawing.Size(184, 16)
        Me.PermitOverCapacitySelectionCheckBox.TabIndex = 8
        Me.PermitOverCapacitySelectionCheckBox.Text = "Permit Over Capacity selection"
        Me.PermitOverCapacitySelectionCheckBox.UseVisualStyleBackColor = True
        '
        'OutdoorCapacityLoadSelectionCheckBox
        '
        Me.OutdoorCapacityLoadSelectionCheckBox.Location = New System.Drawing.Point(18, 126)
        Me.OutdoorCapacityLoadSelectionCheckBox.Name = "OutdoorCapacityLoadSelectionCheckBox"
        Me.OutdoorCapacityLoadSelectionCheckBox.Size = New System.Drawing.Size(416, 37)
        Me.OutdoorCapacityLoadSelectionCheckBox.TabIndex = 6
        Me.OutdoorCapacityLoadSelectionCheckBox.Text = "Enable ""Load Sharing"" option"
        Me.OutdoorCapacityLoadSelectionCheckBox.UseVisualStyleBackColor = True
        '
        'UseBuildingDiversityCheckBox
        '
        Me.UseBuildingDiversityCheckBox.Location = New System.Drawing.Point(18, 77)
        Me.UseBuildingDiversityCheckBox.Name = "UseBuildingDiversityCheckBox"
        Me.UseBuildingDiversityCheckBox.Size = New System.Drawing.Size(329, 39)
        Me.UseBuildingDiversityCheckBox.TabIndex = 4
        Me.UseBuildingDiversityCheckBox.Text = "Use Building Diversity"
        Me.UseBuildingDiversityCheckBox.UseVisualStyleBackColor = True
        '
        'OutdoorHeatingWetLabel
        '
        Me.OutdoorHeatingWetLabel.AutoSize = True
        CustomFormatter15.FormatPattern = ""
        Me.OutdoorHeatingWetLabel.CustomFormatter = CustomFormatter15
        Me.OutdoorHeatingWetLabel.Location = New System.Drawing.Point(16, 43)
        Me.OutdoorHeatingWetLabel.Name = "OutdoorHeatingWetLabel"
        Me.OutdoorHeatingWetLabel.Size = New System.Drawing.Size(91, 12)
        Me.OutdoorHeatingWetLabel.TabIndex = 2
        Me.OutdoorHeatingWetLabel.Text = "Heating wet bulb"
        Me.OutdoorHeatingWetLabel.Value = "Heating wet bulb"
        '
        'OutdoorCoolingDryLabel
        '
        Me.OutdoorCoolingDryLabel.AutoSize = True
        CustomFormatter16.FormatPattern = ""
        Me.OutdoorCoolingDryLabel.CustomFormatter = CustomFormatter16
        Me.OutdoorCoolingDryLabel.Location = New System.Drawing.Point(16, 20)
        Me.OutdoorCoolingDryLabel.Name = "OutdoorCoolingDryLabel"
        Me.OutdoorCoolingDryLabel.Size = New System.Drawing.Size(88, 12)
        Me.OutdoorCoolingDryLabel.TabIndex = 0
        Me.OutdoorCoolingDryLabel.Text = "Cooling dry bulb"
        Me.OutdoorCoolingDryLabel.Value = "Cooling dry bulb"
        '
        'BuildingDiversityNumericUpDown
        '
        CustomFormatter17.FormatPattern = ""
        Me.BuildingDiversityNumericUpDown.CustomFormatter = CustomFormatter17
        Me.BuildingDiversityNumericUpDown.DecimalPlaces = 1
        Me.BuildingDiversityNumericUpDown.Location = New System.Drawing.Point(353, 86)
        Me.BuildingDiversityNumericUpDown.Maximum = New Decimal(New Integer() {35, 0, 0, 0})
        Me.BuildingDiversityNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BuildingDiversityNumericUpDown.Name = "BuildingDiversityNumericUpDown"
        Me.BuildingDiversityNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BuildingDiversityNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.BuildingDiversityNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.BuildingDiversityNumericUpDown.TabIndex = 5
        Me.BuildingDiversityNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BuildingDiversityNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OutdoorHeatingNumericUpDown
        '
        CustomFormatter18.FormatPattern = ""
        Me.OutdoorHeatingNumericUpDown.CustomFormatter = CustomFormatter18
        Me.OutdoorHeatingNumericUpDown.DecimalPlaces = 1
        Me.OutdoorHeatingNumericUpDown.Location = New System.Drawing.Point(353, 41)
        Me.OutdoorHeatingNumericUpDown.Name = "OutdoorHeatingNumericUpDown"
        Me.OutdoorHeatingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.OutdoorHeatingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.OutdoorHeatingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.OutdoorHeatingNumericUpDown.TabIndex = 3
        Me.OutdoorHeatingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OutdoorCoolingNumericUpDown
        '
        CustomFormatter19.FormatPattern = ""
        Me.OutdoorCoolingNumericUpDown.CustomFormatter = CustomFormatter19
        Me.OutdoorCoolingNumericUpDown.DecimalPlaces = 1
        Me.OutdoorCoolingNumericUpDown.Location = New System.Drawing.Point(353, 18)
        Me.OutdoorCoolingNumericUpDown.Name = "OutdoorCoolingNumericUpDown"
        Me.OutdoorCoolingNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.OutdoorCoolingNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.OutdoorCoolingNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.OutdoorCoolingNumericUpDown.TabIndex = 1
        Me.OutdoorCoolingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IndoorParameterGroupBox
        '
        Me.IndoorParameterGroupBox.Controls.Add(Me.FanSpeedFactorTableLayoutPanel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.RemoteControllerComboBox)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorHeatingWetNumericUpDown)
        Me.IndoorParameterGroupBox.Controls.Add(Me.RoomHumidityNumericUpDown)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorCoolingWetNumericUpDown)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorCoolingDryNumericUpDown)
        Me.IndoorParameterGroupBox.Controls.Add(Me.CapacityAutoCheckBox)
        Me.IndoorParameterGroupBox.Controls.Add(Me.FanSpeedComboBox)
        Me.IndoorParameterGroupBox.Controls.Add(Me.RemoteControllerLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.CapacityAutoLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.FanSpeedLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorHeatingWetLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.RoomHumidityLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorCoolingWetLabel)
        Me.IndoorParameterGroupBox.Controls.Add(Me.IndoorCoolingDryLabel)
        Me.IndoorParameterGroupBox.Location = New System.Drawing.Point(11, 26)
        Me.IndoorParameterGroupBox.Name = "IndoorParameterGroupBox"
        Me.IndoorParameterGroupBox.Size = New System.Drawing.Size(451, 306)
        Me.IndoorParameterGroupBox.TabIndex = 0
        Me.IndoorParameterGroupBox.TabStop = False
        Me.IndoorParameterGroupBox.Text = "Indoor unit default parameter"
        '
        'FanSpeedFactorTableLayoutPanel
        '
        Me.FanSpeedFactorTableLayoutPanel.ColumnCount = 3
        Me.FanSpeedFactorTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FanSpeedFactorTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.FanSpeedFactorTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.PlaceHolderLabel, 0, 0)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedRatedHeaderLabel, 1, 0)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorHighSensibleNumericUpDown, 2, 1)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedSensibleHeaderLabel, 2, 0)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorMediumLabel, 0, 2)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorLowLabel, 0, 3)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorHighLabel, 0, 1)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorHighRatedNumericUpDown, 1, 1)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorMediumRatedNumericUpDown, 1, 2)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorLowRatedNumericUpDown, 1, 3)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorLowSensibleNumericUpDown, 2, 3)
        Me.FanSpeedFactorTableLayoutPanel.Controls.Add(Me.FanSpeedFactorMediumSensibleNumericUpDown, 2, 2)
        Me.FanSpeedFactorTableLayoutPanel.Location = New System.Drawing.Point(32, 131)
        Me.FanSpeedFactorTableLayoutPanel.Name = "FanSpeedFactorTableLayoutPanel"
        Me.FanSpeedFactorTableLayoutPanel.Padding = New System.Windows.Forms.Padding(1)
        Me.FanSpeedFactorTableLayoutPanel.RowCount = 4
        Me.FanSpeedFactorTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FanSpeedFactorTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FanSpeedFactorTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FanSpeedFactorTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.FanSpeedFactorTableLayoutPanel.Size = New System.Drawing.Size(405, 88)
        Me.FanSpeedFactorTableLayoutPanel.TabIndex = 10
        '
        'PlaceHolderLabel
        '
        Me.PlaceHolderLabel.AutoSize = True
        CustomFormatter20.FormatPattern = ""
        Me.PlaceHolderLabel.CustomFormatter = CustomFormatter20
        Me.PlaceHolderLabel.Location = New System.Drawing.Point(4, 1)
        Me.PlaceHolderLabel.Name = "PlaceHolderLabel"
        Me.PlaceHolderLabel.Size = New System.Drawing.Size(0, 12)
        Me.PlaceHolderLabel.TabIndex = 0
        Me.PlaceHolderLabel.Value = ""
        '
        'FanSpeedRatedHeaderLabel
        '
        CustomFormatter21.FormatPattern = ""
        Me.FanSpeedRatedHeaderLabel.CustomFormatter = CustomFormatter21
        Me.FanSpeedRatedHeaderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedRatedHeaderLabel.Location = New System.Drawing.Point(233, 1)
        Me.FanSpeedRatedHeaderLabel.Name = "FanSpeedRatedHeaderLabel"
        Me.FanSpeedRatedHeaderLabel.Size = New System.Drawing.Size(81, 21)
        Me.FanSpeedRatedHeaderLabel.TabIndex = 1
        Me.FanSpeedRatedHeaderLabel.Text = "Rated"
        Me.FanSpeedRatedHeaderLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.FanSpeedRatedHeaderLabel.Value = "Rated"
        '
        'FanSpeedFactorHighSensibleNumericUpDown
        '
        CustomFormatter22.FormatPattern = ""
        Me.FanSpeedFactorHighSensibleNumericUpDown.CustomFormatter = CustomFormatter22
        Me.FanSpeedFactorHighSensibleNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorHighSensibleNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorHighSensibleNumericUpDown.Location = New System.Drawing.Point(320, 25)
        Me.FanSpeedFactorHighSensibleNumericUpDown.Name = "FanSpeedFactorHighSensibleNumericUpDown"
        Me.FanSpeedFactorHighSensibleNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorHighSensibleNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorHighSensibleNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorHighSensibleNumericUpDown.TabIndex = 5
        Me.FanSpeedFactorHighSensibleNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FanSpeedSensibleHeaderLabel
        '
        CustomFormatter23.FormatPattern = ""
        Me.FanSpeedSensibleHeaderLabel.CustomFormatter = CustomFormatter23
        Me.FanSpeedSensibleHeaderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedSensibleHeaderLabel.Location = New System.Drawing.Point(320, 1)
        Me.FanSpeedSensibleHeaderLabel.Name = "FanSpeedSensibleHeaderLabel"
        Me.FanSpeedSensibleHeaderLabel.Size = New System.Drawing.Size(81, 21)
        Me.FanSpeedSensibleHeaderLabel.TabIndex = 2
        Me.FanSpeedSensibleHeaderLabel.Text = "Sensible"
        Me.FanSpeedSensibleHeaderLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.FanSpeedSensibleHeaderLabel.Value = "Sensible"
        '
        'FanSpeedFactorMediumLabel
        '
        CustomFormatter24.FormatPattern = ""
        Me.FanSpeedFactorMediumLabel.CustomFormatter = CustomFormatter24
        Me.FanSpeedFactorMediumLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorMediumLabel.Location = New System.Drawing.Point(4, 43)
        Me.FanSpeedFactorMediumLabel.Name = "FanSpeedFactorMediumLabel"
        Me.FanSpeedFactorMediumLabel.Size = New System.Drawing.Size(223, 21)
        Me.FanSpeedFactorMediumLabel.TabIndex = 6
        Me.FanSpeedFactorMediumLabel.Text = "Fan Speed Factor Medium"
        Me.FanSpeedFactorMediumLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FanSpeedFactorMediumLabel.Value = "Fan Speed Factor Medium"
        '
        'FanSpeedFactorLowLabel
        '
        CustomFormatter25.FormatPattern = ""
        Me.FanSpeedFactorLowLabel.CustomFormatter = CustomFormatter25
        Me.FanSpeedFactorLowLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorLowLabel.Location = New System.Drawing.Point(4, 64)
        Me.FanSpeedFactorLowLabel.Name = "FanSpeedFactorLowLabel"
        Me.FanSpeedFactorLowLabel.Size = New System.Drawing.Size(223, 23)
        Me.FanSpeedFactorLowLabel.TabIndex = 9
        Me.FanSpeedFactorLowLabel.Text = "Fan Speed Factor Low"
        Me.FanSpeedFactorLowLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FanSpeedFactorLowLabel.Value = "Fan Speed Factor Low"
        '
        'FanSpeedFactorHighLabel
        '
        CustomFormatter26.FormatPattern = ""
        Me.FanSpeedFactorHighLabel.CustomFormatter = CustomFormatter26
        Me.FanSpeedFactorHighLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorHighLabel.Location = New System.Drawing.Point(4, 22)
        Me.FanSpeedFactorHighLabel.Name = "FanSpeedFactorHighLabel"
        Me.FanSpeedFactorHighLabel.Size = New System.Drawing.Size(223, 21)
        Me.FanSpeedFactorHighLabel.TabIndex = 3
        Me.FanSpeedFactorHighLabel.Text = "Fan Speed Factor High"
        Me.FanSpeedFactorHighLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FanSpeedFactorHighLabel.Value = "Fan Speed Factor High"
        '
        'FanSpeedFactorHighRatedNumericUpDown
        '
        CustomFormatter27.FormatPattern = ""
        Me.FanSpeedFactorHighRatedNumericUpDown.CustomFormatter = CustomFormatter27
        Me.FanSpeedFactorHighRatedNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorHighRatedNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorHighRatedNumericUpDown.Location = New System.Drawing.Point(233, 25)
        Me.FanSpeedFactorHighRatedNumericUpDown.Name = "FanSpeedFactorHighRatedNumericUpDown"
        Me.FanSpeedFactorHighRatedNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorHighRatedNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorHighRatedNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorHighRatedNumericUpDown.TabIndex = 4
        Me.FanSpeedFactorHighRatedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FanSpeedFactorMediumRatedNumericUpDown
        '
        CustomFormatter28.FormatPattern = ""
        Me.FanSpeedFactorMediumRatedNumericUpDown.CustomFormatter = CustomFormatter28
        Me.FanSpeedFactorMediumRatedNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorMediumRatedNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorMediumRatedNumericUpDown.Location = New System.Drawing.Point(233, 46)
        Me.FanSpeedFactorMediumRatedNumericUpDown.Name = "FanSpeedFactorMediumRatedNumericUpDown"
        Me.FanSpeedFactorMediumRatedNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorMediumRatedNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorMediumRatedNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorMediumRatedNumericUpDown.TabIndex = 7
        Me.FanSpeedFactorMediumRatedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FanSpeedFactorLowRatedNumericUpDown
        '
        CustomFormatter29.FormatPattern = ""
        Me.FanSpeedFactorLowRatedNumericUpDown.CustomFormatter = CustomFormatter29
        Me.FanSpeedFactorLowRatedNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorLowRatedNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorLowRatedNumericUpDown.Location = New System.Drawing.Point(233, 67)
        Me.FanSpeedFactorLowRatedNumericUpDown.Name = "FanSpeedFactorLowRatedNumericUpDown"
        Me.FanSpeedFactorLowRatedNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorLowRatedNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorLowRatedNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorLowRatedNumericUpDown.TabIndex = 10
        Me.FanSpeedFactorLowRatedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FanSpeedFactorLowSensibleNumericUpDown
        '
        CustomFormatter30.FormatPattern = ""
        Me.FanSpeedFactorLowSensibleNumericUpDown.CustomFormatter = CustomFormatter30
        Me.FanSpeedFactorLowSensibleNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorLowSensibleNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorLowSensibleNumericUpDown.Location = New System.Drawing.Point(320, 67)
        Me.FanSpeedFactorLowSensibleNumericUpDown.Name = "FanSpeedFactorLowSensibleNumericUpDown"
        Me.FanSpeedFactorLowSensibleNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorLowSensibleNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorLowSensibleNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorLowSensibleNumericUpDown.TabIndex = 11
        Me.FanSpeedFactorLowSensibleNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FanSpeedFactorMediumSensibleNumericUpDown
        '
        CustomFormatter31.FormatPattern = ""
        Me.FanSpeedFactorMediumSensibleNumericUpDown.CustomFormatter = CustomFormatter31
        Me.FanSpeedFactorMediumSensibleNumericUpDown.DecimalPlaces = 1
        Me.FanSpeedFactorMediumSensibleNumericUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FanSpeedFactorMediumSensibleNumericUpDown.Location = New System.Drawing.Point(320, 46)
        Me.FanSpeedFactorMediumSensibleNumericUpDown.Name = "FanSpeedFactorMediumSensibleNumericUpDown"
        Me.FanSpeedFactorMediumSensibleNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FanSpeedFactorMediumSensibleNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.FanSpeedFactorMediumSensibleNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.FanSpeedFactorMediumSensibleNumericUpDown.TabIndex = 8
        Me.FanSpeedFactorMediumSensibleNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RemoteControllerComboBox
        '
        Me.RemoteControllerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RemoteControllerComboBox.FormattingEnabled = True
        Me.RemoteControllerComboBox.Location = New System.Drawing.Point(307, 275)
        Me.RemoteControllerComboBox.Name = "RemoteControllerComboBox"
        Me.RemoteControllerComboBox.Size = New System.Drawing.Size(126, 20)
        Me.RemoteControllerComboBox.TabIndex = 14
        '
        'IndoorHeatingWetNumericUpDown
        '
        CustomFormatter32.FormatPattern = ""
        Me.IndoorHeatingWetNumericUpDown.CustomFormatter = CustomFormatter32
        Me.IndoorHeatingWetNumericUpDown.DecimalPlaces = 1
        Me.IndoorHeatingWetNumericUpDown.Location = New System.Drawing.Point(352, 86)
        Me.IndoorHeatingWetNumericUpDown.Name = "IndoorHeatingWetNumericUpDown"
        Me.IndoorHeatingWetNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndoorHeatingWetNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.IndoorHeatingWetNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.IndoorHeatingWetNumericUpDown.TabIndex = 7
        Me.IndoorHeatingWetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RoomHumidityNumericUpDown
        '
        CustomFormatter33.FormatPattern = ""
        Me.RoomHumidityNumericUpDown.CustomFormatter = CustomFormatter33
        Me.RoomHumidityNumericUpDown.Location = New System.Drawing.Point(352, 63)
        Me.RoomHumidityNumericUpDown.Name = "RoomHumidityNumericUpDown"
        Me.RoomHumidityNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RoomHumidityNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.RoomHumidityNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.RoomHumidityNumericUpDown.TabIndex = 5
        Me.RoomHumidityNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IndoorCoolingWetNumericUpDown
        '
        CustomFormatter34.FormatPattern = ""
        Me.IndoorCoolingWetNumericUpDown.CustomFormatter = CustomFormatter34
        Me.IndoorCoolingWetNumericUpDown.DecimalPlaces = 1
        Me.IndoorCoolingWetNumericUpDown.Location = New System.Drawing.Point(352, 40)
        Me.IndoorCoolingWetNumericUpDown.Name = "IndoorCoolingWetNumericUpDown"
        Me.IndoorCoolingWetNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndoorCoolingWetNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.IndoorCoolingWetNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.IndoorCoolingWetNumericUpDown.TabIndex = 3
        Me.IndoorCoolingWetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IndoorCoolingDryNumericUpDown
        '
        CustomFormatter35.FormatPattern = ""
        Me.IndoorCoolingDryNumericUpDown.CustomFormatter = CustomFormatter35
        Me.IndoorCoolingDryNumericUpDown.DecimalPlaces = 1
        Me.IndoorCoolingDryNumericUpDown.Location = New System.Drawing.Point(352, 17)
        Me.IndoorCoolingDryNumericUpDown.Name = "IndoorCoolingDryNumericUpDown"
        Me.IndoorCoolingDryNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndoorCoolingDryNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.IndoorCoolingDryNumericUpDown.Size = New System.Drawing.Size(81, 19)
        Me.IndoorCoolingDryNumericUpDown.TabIndex = 1
        Me.IndoorCoolingDryNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CapacityAutoCheckBox
        '
        Me.CapacityAutoCheckBox.AutoSize = True
        Me.CapacityAutoCheckBox.Location = New System.Drawing.Point(354, 230)
        Me.CapacityAutoCheckBox.Name = "CapacityAutoCheckBox"
        Me.CapacityAutoCheckBox.Size = New System.Drawing.Size(48, 16)
        Me.CapacityAutoCheckBox.TabIndex = 12
        Me.CapacityAutoCheckBox.Text = "Auto"
        Me.CapacityAutoCheckBox.UseVisualStyleBackColor = True
        '
        'FanSpeedComboBox
        '
        Me.FanSpeedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FanSpeedComboBox.FormattingEnabled = True
        Me.FanSpeedComboBox.Location = New System.Drawing.Point(352, 109)
        Me.FanSpeedComboBox.Name = "FanSpeedComboBox"
        Me.FanSpeedComboBox.Size = New System.Drawing.Size(81, 20)
        Me.FanSpeedComboBox.TabIndex = 9
        '
        'RemoteControllerLabel
        '
        Me.RemoteControllerLabel.AutoSize = True
        CustomFormatter36.FormatPattern = ""
        Me.RemoteControllerLabel.CustomFormatter = CustomFormatter36
        Me.RemoteControllerLabel.Location = New System.Drawing.Point(16, 278)
        Me.RemoteControllerLabel.Name = "RemoteControllerLabel"
        Me.RemoteControllerLabel.Size = New System.Drawing.Size(96, 12)
        Me.RemoteControllerLabel.TabIndex = 13
        Me.RemoteControllerLabel.Text = "Remote controller"
        Me.RemoteControllerLabel.Value = "Remote controller"
        '
        'CapacityAutoLabel
        '
        CustomFormatter37.FormatPattern = ""
        Me.CapacityAutoLabel.CustomFormatter = CustomFormatter37
        Me.CapacityAutoLabel.Location = New System.Drawing.Point(16, 229)
        Me.CapacityAutoLabel.Name = "CapacityAutoLabel"
        Me.CapacityAutoLabel.Size = New System.Drawing.Size(332, 38)
        Me.CapacityAutoLabel.TabIndex = 11
        Me.CapacityAutoLabel.Text = "Capacity rank selection type"
        Me.CapacityAutoLabel.Value = "Capacity rank selection type"
        '
        'FanSpeedLabel
        '
        Me.FanSpeedLabel.AutoSize = True
        CustomFormatter38.FormatPattern = ""
        Me.FanSpeedLabel.CustomFormatter = CustomFormatter38
        Me.FanSpeedLabel.Location = New System.Drawing.Point(16, 112)
        Me.FanSpeedLabel.Name = "FanSpeedLabel"
        Me.FanSpeedLabel.Size = New System.Drawing.Size(58, 12)
        Me.FanSpeedLabel.TabIndex = 8
        Me.FanSpeedLabel.Text = "Fan speed"
        Me.FanSpeedLabel.Value = "Fan speed"
        '
        'IndoorHeatingWetLabel
        '
        Me.IndoorHeatingWetLabel.AutoSize = True
        CustomFormatter39.FormatPattern = ""
        Me.IndoorHeatingWetLabel.CustomFormatter = CustomFormatter39
        Me.IndoorHeatingWetLabel.Location = New System.Drawing.Point(16, 89)
        Me.IndoorHeatingWetLabel.Name = "IndoorHeatingWetLabel"
        Me.IndoorHeatingWetLabel.Size = New System.Drawing.Size(91, 12)
        Me.IndoorHeatingWetLabel.TabIndex = 6
        Me.IndoorHeatingWetLabel.Text = "Heating wet bulb"
        Me.IndoorHeatingWetLabel.Value = "Heating wet bulb"
        '
        'RoomHumidityLabel
        '
        Me.RoomHumidityLabel.AutoSize = True
        CustomFormatter40.FormatPattern = ""
        Me.RoomHumidityLabel.CustomFormatter = CustomFormatter40
        Me.RoomHumidityLabel.Location = New System.Drawing.Point(16, 66)
        Me.RoomHumidityLabel.Name = "RoomHumidityLabel"
        Me.RoomHumidityLabel.Size = New System.Drawing.Size(83, 12)
        Me.RoomHumidityLabel.TabIndex = 4
        Me.RoomHumidityLabel.Text = "Room Humidity"
        Me.RoomHumidityLabel.Value = "Room Humidity"
        '
        'IndoorCoolingWetLabel
        '
        Me.IndoorCoolingWetLabel.AutoSize = True
        CustomFormatter41.FormatPattern = ""
        Me.IndoorCoolingWetLabel.CustomFormatter = CustomFormatter41
        Me.IndoorCoolingWetLabel.Location = New System.Drawing.Point(16, 43)
        Me.IndoorCoolingWetLabel.Name = "IndoorCoolingWetLabel"
        Me.IndoorCoolingWetLabel.Size = New System.Drawing.Size(90, 12)
        Me.IndoorCoolingWetLabel.TabIndex = 2
        Me.IndoorCoolingWetLabel.Text = "Cooling wet bulb"
        Me.IndoorCoolingWetLabel.Value = "Cooling wet bulb"
        '
        'IndoorCoolingDryLabel
        '
        Me.IndoorCoolingDryLabel.AutoSize = True
        CustomFormatter42.FormatPattern = ""
        Me.IndoorCoolingDryLabel.CustomFormatter = CustomFormatter42
        Me.IndoorCoolingDryLabel.Location = New System.Drawing.Point(16, 20)
        Me.IndoorCoolingDryLabel.Name = "IndoorCoolingDryLabel"
        Me.IndoorCoolingDryLabel.Size = New System.Drawing.Size(88, 12)
        Me.IndoorCoolingDryLabel.TabIndex = 0
        Me.IndoorCoolingDryLabel.Text = "Cooling dry bulb"
        Me.IndoorCoolingDryLabel.Value = "Cooling dry bulb"
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(964, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileSaveToolStripSeparator1, Me.FileCloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'FileSaveToolStripSeparator1
        '
        Me.FileSaveToolStripSeparator1.Name = "FileSaveToolStripSeparator1"
        Me.FileSaveToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'FileCloseToolStripMenuItem
        '
        Me.FileCloseToolStripMenuItem.Name = "FileCloseToolStripMenuItem"
        Me.FileCloseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileCloseToolStripMenuItem.Text = "&Close"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationNewToolStripMenuItem, Me.OperationCopyToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationDeleteToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationNewToolStripMenuItem
        '
        Me.OperationNewToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationNewToolStripMenuItem.Name = "OperationNewToolStripMenuItem"
        Me.OperationNewToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.OperationNewToolStripMenuItem.Text = "&New"
        '
        'OperationCopyToolStripMenuItem
        '
        Me.OperationCopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyToolStripMenuItem.Name = "OperationCopyToolStripMenuItem"
        Me.OperationCopyToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.OperationCopyToolStripMenuItem.Text = "&Copy"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(111, 6)
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "&Delete"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpAboutToolStripMenuItem
        '
        Me.HelpAboutToolStripMenuItem.Name = "HelpAboutToolStripMenuItem"
        Me.HelpAboutToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpAboutToolStripMenuItem.Text = "&About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolbarToolStripSeparator1, Me.NewToolStripButton, Me.NameToolStripComboBox, Me.CopyToolStripButton, Me.ToolbarToolStripSeparator2, Me.DeleteToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(358, 26)
        Me.MasterToolStrip.TabIndex = 1
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'ToolbarToolStripSeparator1
        '
        Me.ToolbarToolStripSeparator1.Name = "ToolbarToolStripSeparator1"
        Me.ToolbarToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = My.Resources.Resources.New16
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'NameToolStripComboBox
        '
        Me.NameToolStripComboBox.Name = "NameToolStripComboBox"
        Me.NameToolStripComboBox.Size = New System.Drawing.Size(240, 26)
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = My.Resources.Resources.Copy16
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'DesignConditionDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(964, 622)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DesignConditionDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Design Condition"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.UnitSettingGroupBox.ResumeLayout(False)
        Me.UnitSettingGroupBox.PerformLayout()
        Me.DiameterPanel.ResumeLayout(False)
        Me.DiameterPanel.PerformLayout()
        Me.TemperaturePanel.ResumeLayout(False)
        Me.TemperaturePanel.PerformLayout()
        Me.UnitParameterGroupBox.ResumeLayout(False)
        Me.AltitudeConditionGroupBox.ResumeLayout(False)
        Me.AltitudeConditionTableLayoutPanel.ResumeLayout(False)
        Me.AltitudeConditionTableLayoutPanel.PerformLayout()
        CType(Me.AltitudeOutdoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AltitudeOutdoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AltitudeIndoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AltitudeIndoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CapacityModeSelectionGroupBox.ResumeLayout(False)
        Me.CapacityModeSelectionGroupBox.PerformLayout()
        Me.OutdoorParameterGroupBox.ResumeLayout(False)
        Me.OutdoorParameterGroupBox.PerformLayout()
        CType(Me.BuildingDiversityNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutdoorHeatingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutdoorCoolingNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IndoorParameterGroupBox.ResumeLayout(False)
        Me.IndoorParameterGroupBox.PerformLayout()
        Me.FanSpeedFactorTableLayoutPanel.ResumeLayout(False)
        Me.FanSpeedFactorTableLayoutPanel.PerformLayout()
        CType(Me.FanSpeedFactorHighSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanSpeedFactorHighRatedNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanSpeedFactorMediumRatedNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanSpeedFactorLowRatedNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanSpeedFactorLowSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanSpeedFactorMediumSensibleNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndoorHeatingWetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RoomHumidityNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndoorCoolingWetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndoorCoolingDryNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
