<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BmsSettingDialog
    Inherits Midarel.St.WizardWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.ControllerGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.CompliantLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CompliantNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CompliantSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.CentralLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CentralNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CentralSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OnOffLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.OnOffNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.OnOffSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.BmsGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.BmsLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.BmsComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.BmsSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.NetworkLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.NetworkComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.PowerDistributionCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.BackUnitConnectionDrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackUnitConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackIndoorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.ControllerGroupBox.SuspendLayout()
        CType(Me.CompliantNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CentralNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OnOffNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BmsGroupBox.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ControllerGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BmsGroupBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(420, 262)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(420, 335)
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(420, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'RunModeToolStripLabel
        '
        Me.RunModeToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RunModeToolStripLabel.Name = "RunModeToolStripLabel"
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, 20)
        Me.RunModeToolStripLabel.Tag = "RunMode"
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'ControllerGroupBox
        '
        Me.ControllerGroupBox.Controls.Add(Me.CompliantLabel)
        Me.ControllerGroupBox.Controls.Add(Me.CompliantNumericUpDown)
        Me.ControllerGroupBox.Controls.Add(Me.CompliantSettingButton)
        Me.ControllerGroupBox.Controls.Add(Me.CentralLabel)
        Me.ControllerGroupBox.Controls.Add(Me.CentralNumericUpDown)
        Me.ControllerGroupBox.Controls.Add(Me.CentralSettingButton)
        Me.ControllerGroupBox.Controls.Add(Me.OnOffLabel)
        Me.ControllerGroupBox.Controls.Add(Me.OnOffNumericUpDown)
        Me.ControllerGroupBox.Controls.Add(Me.OnOffSettingButton)
        Me.ControllerGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.ControllerGroupBox.Name = "ControllerGroupBox"
        Me.ControllerGroupBox.Size = New System.Drawing.Size(396, 112)
        Me.ControllerGroupBox.TabIndex = 0
        Me.ControllerGroupBox.TabStop = False
        Me.ControllerGroupBox.Text = "Central Controller"
        '
        'CompliantLabel
        '
        Me.CompliantLabel.AutoSize = True
        Me.CompliantLabel.Location = New System.Drawing.Point(14, 26)
        Me.CompliantLabel.Name = "CompliantLabel"
        Me.CompliantLabel.Size = New System.Drawing.Size(104, 12)
        Me.CompliantLabel.TabIndex = 0
        Me.CompliantLabel.Text = "Compliant Manager"
        '
        'CompliantNumericUpDown
        '
        Me.CompliantNumericUpDown.Location = New System.Drawing.Point(200, 22)
        Me.CompliantNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CompliantNumericUpDown.Name = "CompliantNumericUpDown"
        Me.CompliantNumericUpDown.Size = New System.Drawing.Size(60, 19)
        Me.CompliantNumericUpDown.TabIndex = 1
        '
        'CompliantSettingButton
        '
        Me.CompliantSettingButton.Enabled = False
        Me.CompliantSettingButton.Location = New System.Drawing.Point(280, 20)
        Me.CompliantSettingButton.Name = "CompliantSettingButton"
        Me.CompliantSettingButton.Size = New System.Drawing.Size(96, 23)
        Me.CompliantSettingButton.TabIndex = 2
        Me.CompliantSettingButton.Text = "Setting..."
        Me.CompliantSettingButton.UseVisualStyleBackColor = True
        '
        'CentralLabel
        '
        Me.CentralLabel.AutoSize = True
        Me.CentralLabel.Location = New System.Drawing.Point(14, 55)
        Me.CentralLabel.Name = "CentralLabel"
        Me.CentralLabel.Size = New System.Drawing.Size(98, 12)
        Me.CentralLabel.TabIndex = 3
        Me.CentralLabel.Text = "Central Controller"
        '
        'CentralNumericUpDown
        '
        Me.CentralNumericUpDown.Location = New System.Drawing.Point(200, 51)
        Me.CentralNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CentralNumericUpDown.Name = "CentralNumericUpDown"
        Me.CentralNumericUpDown.Size = New System.Drawing.Size(60, 19)
        Me.CentralNumericUpDown.TabIndex = 4
        '
        'CentralSettingButton
        '
        Me.CentralSettingButton.Enabled = False
        Me.CentralSettingButton.Location = New System.Drawing.Point(280, 49)
        Me.CentralSettingButton.Name = "CentralSettingButton"
        Me.CentralSettingButton.Size = New System.Drawing.Size(96, 23)
        Me.CentralSettingButton.TabIndex = 5
        Me.CentralSettingButton.Text = "Setting..."
        Me.CentralSettingButton.UseVisualStyleBackColor = True
        '
        'OnOffLabel
        '
        Me.OnOffLabel.AutoSize = True
        Me.OnOffLabel.Location = New System.Drawing.Point(14, 84)
        Me.OnOffLabel.Name = "OnOffLabel"
        Me.OnOffLabel.Size = New System.Drawing.Size(98, 12)
        Me.OnOffLabel.TabIndex = 6
        Me.OnOffLabel.Text = "ON/OFF Controller"
        '
        'OnOffNumericUpDown
        '
        Me.OnOffNumericUpDown.Location = New System.Drawing.Point(200, 80)
        Me.OnOffNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.OnOffNumericUpDown.Name = "OnOffNumericUpDown"
        Me.OnOffNumericUpDown.Size = New System.Drawing.Size(60, 19)
        Me.OnOffNumericUpDown.TabIndex = 7
        '
        'OnOffSettingButton
        '
        Me.OnOffSettingButton.Enabled = False
        Me.OnOffSettingButton.Location = New System.Drawing.Point(280, 78)
        Me.OnOffSettingButton.Name = "OnOffSettingButton"
        Me.OnOffSettingButton.Size = New System.Drawing.Size(96, 23)
        Me.OnOffSettingButton.TabIndex = 8
        Me.OnOffSettingButton.Text = "Setting..."
        Me.OnOffSettingButton.UseVisualStyleBackColor = True
        '
        'BmsGroupBox
        '
        Me.BmsGroupBox.Controls.Add(Me.BmsLabel)
        Me.BmsGroupBox.Controls.Add(Me.BmsComboBox)
        Me.BmsGroupBox.Controls.Add(Me.BmsSettingButton)
        Me.BmsGroupBox.Controls.Add(Me.NetworkLabel)
        Me.BmsGroupBox.Controls.Add(Me.NetworkComboBox)
        Me.BmsGroupBox.Controls.Add(Me.PowerDistributionCheckBox)
        Me.BmsGroupBox.Location = New System.Drawing.Point(12, 132)
        Me.BmsGroupBox.Name = "BmsGroupBox"
        Me.BmsGroupBox.Size = New System.Drawing.Size(396, 116)
        Me.BmsGroupBox.TabIndex = 1
        Me.BmsGroupBox.TabStop = False
        Me.BmsGroupBox.Text = "BMS System"
        '
        'BmsLabel
        '
        Me.BmsLabel.AutoSize = True
        Me.BmsLabel.Location = New System.Drawing.Point(14, 27)
        Me.BmsLabel.Name = "BmsLabel"
        Me.BmsLabel.Size = New System.Drawing.Size(29, 12)
        Me.BmsLabel.TabIndex = 0
        Me.BmsLabel.Text = "BMS"
        '
        'BmsComboBox
        '
        Me.BmsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BmsComboBox.FormattingEnabled = True
        Me.BmsComboBox.Location = New System.Drawing.Point(110, 24)
        Me.BmsComboBox.Name = "BmsComboBox"
        Me.BmsComboBox.Size = New System.Drawing.Size(164, 20)
        Me.BmsComboBox.TabIndex = 1
        '
        'BmsSettingButton
        '
        Me.BmsSettingButton.Enabled = False
        Me.BmsSettingButton.Location = New System.Drawing.Point(280, 22)
        Me.BmsSettingButton.Name = "BmsSettingButton"
        Me.BmsSettingButton.Size = New System.Drawing.Size(96, 23)
        Me.BmsSettingButton.TabIndex = 2
        Me.BmsSettingButton.Text = "Setting..."
        Me.BmsSettingButton.UseVisualStyleBackColor = True
        '
        'NetworkLabel
        '
        Me.NetworkLabel.AutoSize = True
        Me.NetworkLabel.Location = New System.Drawing.Point(14, 57)
        Me.NetworkLabel.Name = "NetworkLabel"
        Me.NetworkLabel.Size = New System.Drawing.Size(77, 12)
        Me.NetworkLabel.TabIndex = 3
        Me.NetworkLabel.Text = "Open Network"
        '
        'NetworkComboBox
        '
        Me.NetworkComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NetworkComboBox.FormattingEnabled = True
        Me.NetworkComboBox.Location = New System.Drawing.Point(110, 54)
        Me.NetworkComboBox.Name = "NetworkComboBox"
        Me.NetworkComboBox.Size = New System.Drawing.Size(266, 20)
        Me.NetworkComboBox.TabIndex = 4
        '
        'PowerDistributionCheckBox
        '
        Me.PowerDistributionCheckBox.AutoSize = True
        Me.PowerDistributionCheckBox.Enabled = False
        Me.PowerDistributionCheckBox.Location = New System.Drawing.Point(110, 86)
        Me.PowerDistributionCheckBox.Name = "PowerDistributionCheckBox"
        Me.PowerDistributionCheckBox.Size = New System.Drawing.Size(118, 16)
        Me.PowerDistributionCheckBox.TabIndex = 5
        Me.PowerDistributionCheckBox.Text = "Power Distribution"
        Me.PowerDistributionCheckBox.UseVisualStyleBackColor = True
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(420, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileSaveToolStripMenuItem.MergeIndex = 0
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileToolStripSeparator1.MergeIndex = 1
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem})
        Me.OperationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationBackToolStripMenuItem
        '
        Me.OperationBackToolStripMenuItem.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.OperationBackToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationBackToolStripMenuItem.Name = "OperationBackToolStripMenuItem"
        Me.OperationBackToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolDesignConditionToolStripMenuItem
        '
        Me.ToolDesignConditionToolStripMenuItem.Name = "ToolDesignConditionToolStripMenuItem"
        Me.ToolDesignConditionToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolDesignConditionToolStripMenuItem.Text = "&Design Condition"
        '
        'ToolSettingToolStripMenuItem
        '
        Me.ToolSettingToolStripMenuItem.Image = My.Resources.Resources.Settings16
        Me.ToolSettingToolStripMenuItem.Name = "ToolSettingToolStripMenuItem"
        Me.ToolSettingToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolSettingToolStripMenuItem.Text = "&Setting"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpContentsIndexToolStripMenuItem
        '
        Me.HelpContentsIndexToolStripMenuItem.Name = "HelpContentsIndexToolStripMenuItem"
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "Contents Index"
        '
        'HelpToolStripSeparator1
        '
        Me.HelpToolStripSeparator1.Name = "HelpToolStripSeparator1"
        Me.HelpToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'HelpAboutToolStripMenuItem
        '
        Me.HelpAboutToolStripMenuItem.Name = "HelpAboutToolStripMenuItem"
        Me.HelpAboutToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpAboutToolStripMenuItem.Text = "About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.BackToolStripSplitButton, Me.ToolBarToolStripSeparator2, Me.NextToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(105, 25)
        Me.MasterToolStrip.TabIndex = 1
        Me.MasterToolStrip.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'ToolBarToolStripSeparator1
        '
        Me.ToolBarToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BackToolStripSplitButton
        '
        Me.BackToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackUnitConnectionDrawToolStripMenuItem, Me.BackUnitConnectionToolStripMenuItem, Me.BackIndoorListToolStripMenuItem})
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.BackToolStripSplitButton.Text = "Back"
        '
        'BackUnitConnectionDrawToolStripMenuItem
        '
        Me.BackUnitConnectionDrawToolStripMenuItem.CheckOnClick = True
        Me.BackUnitConnectionDrawToolStripMenuItem.Name = "BackUnitConnectionDrawToolStripMenuItem"
        Me.BackUnitConnectionDrawToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.BackUnitConnectionDrawToolStripMenuItem.Text = "Piping Schematic"
        '
        'BackUnitConnectionToolStripMenuItem
        '
        Me.BackUnitConnectionToolStripMenuItem.CheckOnClick = True
        Me.BackUnitConnectionToolStripMenuItem.Name = "BackUnitConnectionToolStripMenuItem"
        Me.BackUnitConnectionToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.BackUnitConnectionToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Connection && Infomation"
        '
        'BackIndoorListToolStripMenuItem
        '
        Me.BackIndoorListToolStripMenuItem.CheckOnClick = True
        Me.BackIndoorListToolStripMenuItem.Name = "BackIndoorListToolStripMenuItem"
        Me.BackIndoorListToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.BackIndoorListToolStripMenuItem.Text = "Indoor Unit List"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NextToolStripButton.Text = "Print / System Check"
        '
        'BmsSettingDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(420, 335)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MainStatusStrip = Me.MasterStatusBar
        Me.MainToolStrip = Me.MasterToolStrip
        Me.MinimumSize = New System.Drawing.Size(436, 373)
        Me.Name = "BmsSettingDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Central Controller / BMS System Setting"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.ControllerGroupBox.ResumeLayout(False)
        Me.ControllerGroupBox.PerformLayout()
        CType(Me.CompliantNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CentralNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OnOffNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BmsGroupBox.ResumeLayout(False)
        Me.BmsGroupBox.PerformLayout()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ControllerGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CompliantLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CompliantNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CompliantSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CentralLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CentralNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CentralSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OnOffLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents OnOffNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents OnOffSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents BmsGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents BmsLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents BmsComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents BmsSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents NetworkLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents NetworkComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents PowerDistributionCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackUnitConnectionDrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackIndoorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
End Class
