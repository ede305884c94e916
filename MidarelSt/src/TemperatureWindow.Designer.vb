<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemperatureWindow
	Inherits BaseWindow

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.HeatGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.HeatNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CoolGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.CoolNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.HeatGroupBox.SuspendLayout()
        CType(Me.HeatNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CoolGroupBox.SuspendLayout()
        CType(Me.CoolNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(644, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExitToolStripMenuItem})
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
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(35, 25)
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
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusBar)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.HeatGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CoolGroupBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(644, 102)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(644, 175)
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
        Me.MasterStatusBar.Size = New System.Drawing.Size(644, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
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
        'HeatGroupBox
        '
        Me.HeatGroupBox.Controls.Add(Me.HeatNumericUpDown)
        Me.HeatGroupBox.Location = New System.Drawing.Point(325, 11)
        Me.HeatGroupBox.Name = "HeatGroupBox"
        Me.HeatGroupBox.Size = New System.Drawing.Size(315, 80)
        Me.HeatGroupBox.TabIndex = 1
        Me.HeatGroupBox.TabStop = False
        Me.HeatGroupBox.Text = "Heating Wet bulb temperature"
        '
        'HeatNumericUpDown
        '
        Me.HeatNumericUpDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        CustomFormatter2.FormatPattern = ""
        Me.HeatNumericUpDown.CustomFormatter = CustomFormatter2
        Me.HeatNumericUpDown.DecimalPlaces = 1
        Me.HeatNumericUpDown.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HeatNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.HeatNumericUpDown.Location = New System.Drawing.Point(90, 32)
        Me.HeatNumericUpDown.Name = "HeatNumericUpDown"
        Me.HeatNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HeatNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.HeatNumericUpDown.Size = New System.Drawing.Size(140, 31)
        Me.HeatNumericUpDown.TabIndex = 0
        Me.HeatNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CoolGroupBox
        '
        Me.CoolGroupBox.Controls.Add(Me.CoolNumericUpDown)
        Me.CoolGroupBox.Location = New System.Drawing.Point(4, 11)
        Me.CoolGroupBox.Name = "CoolGroupBox"
        Me.CoolGroupBox.Size = New System.Drawing.Size(315, 80)
        Me.CoolGroupBox.TabIndex = 0
        Me.CoolGroupBox.TabStop = False
        Me.CoolGroupBox.Text = "Cooling Dry bulb temperature"
        '
        'CoolNumericUpDown
        '
        Me.CoolNumericUpDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        CustomFormatter1.FormatPattern = ""
        Me.CoolNumericUpDown.CustomFormatter = CustomFormatter1
        Me.CoolNumericUpDown.DecimalPlaces = 1
        Me.CoolNumericUpDown.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoolNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CoolNumericUpDown.Location = New System.Drawing.Point(90, 32)
        Me.CoolNumericUpDown.Name = "CoolNumericUpDown"
        Me.CoolNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CoolNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.CoolNumericUpDown.Size = New System.Drawing.Size(140, 31)
        Me.CoolNumericUpDown.TabIndex = 0
        Me.CoolNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolDesignConditionToolStripMenuItem
        '
        Me.ToolDesignConditionToolStripMenuItem.Name = "ToolDesignConditionToolStripMenuItem"
        Me.ToolDesignConditionToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolDesignConditionToolStripMenuItem.Text = "&Design Condition"
        '
        'TemperatureWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(644, 175)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MaximizeBox = False
        Me.Name = "TemperatureWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outdoor Temperature Information"
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.HeatGroupBox.ResumeLayout(False)
        CType(Me.HeatNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CoolGroupBox.ResumeLayout(False)
        CType(Me.CoolNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents HeatGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents HeatNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CoolGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CoolNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
