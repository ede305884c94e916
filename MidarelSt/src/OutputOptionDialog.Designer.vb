<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputOptionDialog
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
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.RemoteGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OnOffSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.CentralSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.CompliantSettingButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OnOffLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CentralControllerLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CompliantManagerLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CompliantNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.OnOffNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CentralNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.OpenNetworkGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OpenNetworkComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.OutputOptionStripContainer = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.BmsGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.BmsComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutSelectionToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.BackUnitConnectionDrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackUnitConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackIndoorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackTemperatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoteGroupBox.SuspendLayout()
        CType(Me.CompliantNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OnOffNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CentralNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OpenNetworkGroupBox.SuspendLayout()
        Me.OutputOptionStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.OutputOptionStripContainer.ContentPanel.SuspendLayout()
        Me.OutputOptionStripContainer.TopToolStripPanel.SuspendLayout()
        Me.OutputOptionStripContainer.SuspendLayout()
        Me.BmsGroupBox.SuspendLayout()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'RemoteGroupBox
        '
        Me.RemoteGroupBox.Controls.Add(Me.OnOffSettingButton)
        Me.RemoteGroupBox.Controls.Add(Me.CentralSettingButton)
        Me.RemoteGroupBox.Controls.Add(Me.CompliantSettingButton)
        Me.RemoteGroupBox.Controls.Add(Me.OnOffLabel)
        Me.RemoteGroupBox.Controls.Add(Me.CentralControllerLabel)
        Me.RemoteGroupBox.Controls.Add(Me.CompliantManagerLabel)
        Me.RemoteGroupBox.Controls.Add(Me.CompliantNumericUpDown)
        Me.RemoteGroupBox.Controls.Add(Me.OnOffNumericUpDown)
        Me.RemoteGroupBox.Controls.Add(Me.CentralNumericUpDown)
        Me.RemoteGroupBox.Location = New System.Drawing.Point(12, 15)
        Me.RemoteGroupBox.Name = "RemoteGroupBox"
        Me.RemoteGroupBox.Size = New System.Drawing.Size(502, 97)
        Me.RemoteGroupBox.TabIndex = 0
        Me.RemoteGroupBox.TabStop = False
        Me.RemoteGroupBox.Text = "集中リモコン"
        '
        'OnOffSettingButton
        '
        Me.OnOffSettingButton.Location = New System.Drawing.Point(387, 67)
        Me.OnOffSettingButton.Name = "OnOffSettingButton"
        Me.OnOffSettingButton.Size = New System.Drawing.Size(94, 22)
        Me.OnOffSettingButton.TabIndex = 9
        Me.OnOffSettingButton.Text = "設定"
        '
        'CentralSettingButton
        '
        Me.CentralSettingButton.Location = New System.Drawing.Point(387, 40)
        Me.CentralSettingButton.Name = "CentralSettingButton"
        Me.CentralSettingButton.Size = New System.Drawing.Size(94, 22)
        Me.CentralSettingButton.TabIndex = 6
        Me.CentralSettingButton.Text = "設定"
        '
        'CompliantSettingButton
        '
        Me.CompliantSettingButton.Location = New System.Drawing.Point(387, 13)
        Me.CompliantSettingButton.Name = "CompliantSettingButton"
        Me.CompliantSettingButton.Size = New System.Drawing.Size(94, 22)
        Me.CompliantSettingButton.TabIndex = 3
        Me.CompliantSettingButton.Text = "設定"
        '
        'OnOffLabel
        '
        Me.OnOffLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.OnOffLabel.CustomFormatter = CustomFormatter1
        Me.OnOffLabel.Location = New System.Drawing.Point(8, 70)
        Me.OnOffLabel.Name = "OnOffLabel"
        Me.OnOffLabel.Size = New System.Drawing.Size(103, 12)
        Me.OnOffLabel.TabIndex = 7
        Me.OnOffLabel.Text = "ON-OFF Controller"
        Me.OnOffLabel.Value = "ON-OFF Controller"
        '
        'CentralControllerLabel
        '
        Me.CentralControllerLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.CentralControllerLabel.CustomFormatter = CustomFormatter3
        Me.CentralControllerLabel.Location = New System.Drawing.Point(8, 43)
        Me.CentralControllerLabel.Name = "CentralControllerLabel"
        Me.CentralControllerLabel.Size = New System.Drawing.Size(96, 12)
        Me.CentralControllerLabel.TabIndex = 4
        Me.CentralControllerLabel.Text = "Central Controller"
        Me.CentralControllerLabel.Value = "Central Controller"
        '
        'CompliantManagerLabel
        '
        Me.CompliantManagerLabel.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.CompliantManagerLabel.CustomFormatter = CustomFormatter2
        Me.CompliantManagerLabel.Location = New System.Drawing.Point(8, 16)
        Me.CompliantManagerLabel.Name = "CompliantManagerLabel"
        Me.CompliantManagerLabel.Size = New System.Drawing.Size(103, 12)
        Me.CompliantManagerLabel.TabIndex = 1
        Me.CompliantManagerLabel.Text = "Compliant Manager"
        Me.CompliantManagerLabel.Value = "Compliant Manager"
        '
        'CompliantNumericUpDown
        '
        CustomFormatter4.FormatPattern = ""
        Me.CompliantNumericUpDown.CustomFormatter = CustomFormatter4
        Me.CompliantNumericUpDown.Location = New System.Drawing.Point(283, 14)
        Me.CompliantNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CompliantNumericUpDown.Name = "CompliantNumericUpDown"
        Me.CompliantNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CompliantNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.CompliantNumericUpDown.Size = New System.Drawing.Size(77, 19)
        Me.CompliantNumericUpDown.TabIndex = 2
        Me.CompliantNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CompliantNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OnOffNumericUpDown
        '
        CustomFormatter5.FormatPattern = ""
        Me.OnOffNumericUpDown.CustomFormatter = CustomFormatter5
        Me.OnOffNumericUpDown.Location = New System.Drawing.Point(283, 68)
        Me.OnOffNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.OnOffNumericUpDown.Name = "OnOffNumericUpDown"
        Me.OnOffNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.OnOffNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.OnOffNumericUpDown.Size = New System.Drawing.Size(77, 19)
        Me.OnOffNumericUpDown.TabIndex = 8
        Me.OnOffNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.OnOffNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CentralNumericUpDown
        '
        CustomFormatter6.FormatPattern = ""
        Me.CentralNumericUpDown.CustomFormatter = CustomFormatter6
        Me.CentralNumericUpDown.Location = New System.Drawing.Point(283, 41)
        Me.CentralNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CentralNumericUpDown.Name = "CentralNumericUpDown"
        Me.CentralNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CentralNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.CentralNumericUpDown.Size = New System.Drawing.Size(77, 19)
        Me.CentralNumericUpDown.TabIndex = 5
        Me.CentralNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CentralNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OpenNetworkGroupBox
        '
        Me.OpenNetworkGroupBox.Controls.Add(Me.OpenNetworkComboBox)
        Me.OpenNetworkGroupBox.Location = New System.Drawing.Point(12, 176)
        Me.OpenNetworkGroupBox.Name = "OpenNetworkGroupBox"
        Me.OpenNetworkGroupBox.Size = New System.Drawing.Size(502, 50)
        Me.OpenNetworkGroupBox.TabIndex = 12
        Me.OpenNetworkGroupBox.TabStop = False
        Me.OpenNetworkGroupBox.Text = "オープンネットワークシステム"
        '
        'OpenNetworkComboBox
        '
        Me.OpenNetworkComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OpenNetworkComboBox.Location = New System.Drawing.Point(15, 18)
        Me.OpenNetworkComboBox.MaxLength = 128
        Me.OpenNetworkComboBox.Name = "OpenNetworkComboBox"
        Me.OpenNetworkComboBox.Size = New System.Drawing.Size(470, 20)
        Me.OpenNetworkComboBox.TabIndex = 13
        '
        'OutputOptionStripContainer
        '
        Me.OutputOptionStripContainer.BottomToolStripPanel.Controls.Add(Me.MasterStatusBar)
        '
        'OutputOptionStripContainer.ContentPanel
        '
        Me.OutputOptionStripContainer.ContentPanel.Controls.Add(Me.BmsGroupBox)
        Me.OutputOptionStripContainer.ContentPanel.Controls.Add(Me.OpenNetworkGroupBox)
        Me.OutputOptionStripContainer.ContentPanel.Controls.Add(Me.RemoteGroupBox)
        Me.OutputOptionStripContainer.ContentPanel.Size = New System.Drawing.Size(529, 235)
        Me.OutputOptionStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutputOptionStripContainer.LeftToolStripPanelVisible = False
        Me.OutputOptionStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.OutputOptionStripContainer.Name = "OutputOptionStripContainer"
        Me.OutputOptionStripContainer.RightToolStripPanelVisible = False
        Me.OutputOptionStripContainer.Size = New System.Drawing.Size(529, 306)
        Me.OutputOptionStripContainer.TabIndex = 15
        Me.OutputOptionStripContainer.Text = "ToolStripContainer1"
        '
        'OutputOptionStripContainer.TopToolStripPanel
        '
        Me.OutputOptionStripContainer.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.OutputOptionStripContainer.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(529, 22)
        Me.MasterStatusBar.TabIndex = 1
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'BmsGroupBox
        '
        Me.BmsGroupBox.Controls.Add(Me.BmsComboBox)
        Me.BmsGroupBox.Location = New System.Drawing.Point(12, 120)
        Me.BmsGroupBox.Name = "BmsGroupBox"
        Me.BmsGroupBox.Size = New System.Drawing.Size(502, 50)
        Me.BmsGroupBox.TabIndex = 10
        Me.BmsGroupBox.TabStop = False
        Me.BmsGroupBox.Text = "空調管理システム"
        '
        'BmsComboBox
        '
        Me.BmsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BmsComboBox.Location = New System.Drawing.Point(15, 18)
        Me.BmsComboBox.MaxLength = 128
        Me.BmsComboBox.Name = "BmsComboBox"
        Me.BmsComboBox.Size = New System.Drawing.Size(470, 20)
        Me.BmsComboBox.TabIndex = 11
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(529, 24)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.ToolStripSeparator2, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationBackToolStripMenuItem
        '
        Me.OperationBackToolStripMenuItem.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.OperationBackToolStripMenuItem.Name = "OperationBackToolStripMenuItem"
        Me.OperationBackToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolSettingToolStripMenuItem
        '
        Me.ToolSettingToolStripMenuItem.Image = My.Resources.Resources.Settings16
        Me.ToolSettingToolStripMenuItem.Name = "ToolSettingToolStripMenuItem"
        Me.ToolSettingToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.ToolSettingToolStripMenuItem.Text = "&Setting"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.MenuStripSeparator1, Me.HelpAboutSelectionToolToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpContentsIndexToolStripMenuItem
        '
        Me.HelpContentsIndexToolStripMenuItem.Name = "HelpContentsIndexToolStripMenuItem"
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "&Contents Index"
        '
        'MenuStripSeparator1
        '
        Me.MenuStripSeparator1.Name = "MenuStripSeparator1"
        Me.MenuStripSeparator1.Size = New System.Drawing.Size(169, 6)
        '
        'HelpAboutSelectionToolToolStripMenuItem
        '
        Me.HelpAboutSelectionToolToolStripMenuItem.Name = "HelpAboutSelectionToolToolStripMenuItem"
        Me.HelpAboutSelectionToolToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.HelpAboutSelectionToolToolStripMenuItem.Text = "About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarSeparator1, Me.BackToolStripSplitButton, Me.NextToolStripButton, Me.ToolStripSeparator1, Me.ExitToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 24)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(123, 25)
        Me.MasterToolStrip.TabIndex = 1
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        '
        'ToolBarSeparator1
        '
        Me.ToolBarSeparator1.Name = "ToolBarSeparator1"
        Me.ToolBarSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BackToolStripSplitButton
        '
        Me.BackToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackUnitConnectionDrawToolStripMenuItem, Me.BackUnitConnectionToolStripMenuItem, Me.BackIndoorListToolStripMenuItem, Me.BackTemperatureToolStripMenuItem})
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.BackToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'BackUnitConnectionDrawToolStripMenuItem
        '
        Me.BackUnitConnectionDrawToolStripMenuItem.Name = "BackUnitConnectionDrawToolStripMenuItem"
        Me.BackUnitConnectionDrawToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.BackUnitConnectionDrawToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Piping Connection && Infomation"
        '
        'BackUnitConnectionToolStripMenuItem
        '
        Me.BackUnitConnectionToolStripMenuItem.CheckOnClick = True
        Me.BackUnitConnectionToolStripMenuItem.Name = "BackUnitConnectionToolStripMenuItem"
        Me.BackUnitConnectionToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.BackUnitConnectionToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Connection && Infomation"
        '
        'BackIndoorListToolStripMenuItem
        '
        Me.BackIndoorListToolStripMenuItem.CheckOnClick = True
        Me.BackIndoorListToolStripMenuItem.Name = "BackIndoorListToolStripMenuItem"
        Me.BackIndoorListToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.BackIndoorListToolStripMenuItem.Text = "Indoor Unit List"
        '
        'BackTemperatureToolStripMenuItem
        '
        Me.BackTemperatureToolStripMenuItem.CheckOnClick = True
        Me.BackTemperatureToolStripMenuItem.Name = "BackTemperatureToolStripMenuItem"
        Me.BackTemperatureToolStripMenuItem.Size = New System.Drawing.Size(359, 22)
        Me.BackTemperatureToolStripMenuItem.Text = "Outdoor Temperature Information"
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NextToolStripButton.Text = "ToolStripButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ExitToolStripButton
        '
        Me.ExitToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExitToolStripButton.Image = My.Resources.Resources._Exit
        Me.ExitToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitToolStripButton.Name = "ExitToolStripButton"
        Me.ExitToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ExitToolStripButton.Text = "ToolStripButton4"
        '
        'OutputOptionDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(529, 306)
        Me.Controls.Add(Me.OutputOptionStripContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MaximizeBox = False
        Me.Name = "OutputOptionDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Central Control / BMSシステム設定"
        Me.RemoteGroupBox.ResumeLayout(False)
        Me.RemoteGroupBox.PerformLayout()
        CType(Me.CompliantNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OnOffNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CentralNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OpenNetworkGroupBox.ResumeLayout(False)
        Me.OutputOptionStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.OutputOptionStripContainer.BottomToolStripPanel.PerformLayout()
        Me.OutputOptionStripContainer.ContentPanel.ResumeLayout(False)
        Me.OutputOptionStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.OutputOptionStripContainer.TopToolStripPanel.PerformLayout()
        Me.OutputOptionStripContainer.ResumeLayout(False)
        Me.OutputOptionStripContainer.PerformLayout()
        Me.BmsGroupBox.ResumeLayout(False)
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OnOffNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CentralNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents RemoteGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OpenNetworkGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OutputOptionStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutSelectionToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents BmsGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CentralControllerLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CompliantManagerLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents OnOffLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CompliantNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents OpenNetworkComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents BmsComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents OnOffSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CentralSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CompliantSettingButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackIndoorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackTemperatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionDrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
