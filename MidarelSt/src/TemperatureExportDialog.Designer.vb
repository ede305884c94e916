<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemperatureExportDialog
    Inherits BaseWindow

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New System.Windows.Forms.StatusStrip()
        Me.CategoryComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.CategoryLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.FileBrowseButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.CountryLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.FileTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.CountryComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.CityLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CityComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.FileLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusBar)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CategoryComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CategoryLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FileBrowseButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CountryLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FileTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CountryComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CityLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CityComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FileLabel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(654, 202)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(654, 275)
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
        Me.MasterStatusBar.Size = New System.Drawing.Size(654, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'CategoryComboBox
        '
        Me.CategoryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoryComboBox.Location = New System.Drawing.Point(184, 15)
        Me.CategoryComboBox.Name = "CategoryComboBox"
        Me.CategoryComboBox.Size = New System.Drawing.Size(208, 20)
        Me.CategoryComboBox.TabIndex = 1
        '
        'CategoryLabel
        '
        Me.CategoryLabel.BackColor = System.Drawing.SystemColors.Control
        Me.CategoryLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter1.FormatPattern = ""
        Me.CategoryLabel.CustomFormatter = CustomFormatter1
        Me.CategoryLabel.Location = New System.Drawing.Point(12, 10)
        Me.CategoryLabel.Name = "CategoryLabel"
        Me.CategoryLabel.Size = New System.Drawing.Size(166, 32)
        Me.CategoryLabel.TabIndex = 0
        Me.CategoryLabel.Text = "Output Setting"
        Me.CategoryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CategoryLabel.Value = "Output Setting"
        '
        'FileBrowseButton
        '
        Me.FileBrowseButton.Location = New System.Drawing.Point(12, 158)
        Me.FileBrowseButton.Name = "FileBrowseButton"
        Me.FileBrowseButton.Size = New System.Drawing.Size(166, 30)
        Me.FileBrowseButton.TabIndex = 8
        Me.FileBrowseButton.Text = "Specify File"
        '
        'CountryLabel
        '
        Me.CountryLabel.BackColor = System.Drawing.SystemColors.Control
        Me.CountryLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter2.FormatPattern = ""
        Me.CountryLabel.CustomFormatter = CustomFormatter2
        Me.CountryLabel.Location = New System.Drawing.Point(12, 47)
        Me.CountryLabel.Name = "CountryLabel"
        Me.CountryLabel.Size = New System.Drawing.Size(166, 32)
        Me.CountryLabel.TabIndex = 2
        Me.CountryLabel.Text = "Country"
        Me.CountryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CountryLabel.Value = "Country"
        '
        'FileTextBox
        '
        Me.FileTextBox.BackColor = System.Drawing.SystemColors.Window
        CustomFormatter3.FormatPattern = ""
        Me.FileTextBox.CustomFormatter = CustomFormatter3
        Me.FileTextBox.Location = New System.Drawing.Point(184, 121)
        Me.FileTextBox.Multiline = True
        Me.FileTextBox.Name = "FileTextBox"
        Me.FileTextBox.ReadOnly = True
        Me.FileTextBox.Size = New System.Drawing.Size(454, 67)
        Me.FileTextBox.TabIndex = 7
        '
        'CountryComboBox
        '
        Me.CountryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CountryComboBox.Location = New System.Drawing.Point(184, 52)
        Me.CountryComboBox.Name = "CountryComboBox"
        Me.CountryComboBox.Size = New System.Drawing.Size(208, 20)
        Me.CountryComboBox.TabIndex = 3
        '
        'CityLabel
        '
        Me.CityLabel.BackColor = System.Drawing.SystemColors.Control
        Me.CityLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter4.FormatPattern = ""
        Me.CityLabel.CustomFormatter = CustomFormatter4
        Me.CityLabel.Location = New System.Drawing.Point(12, 84)
        Me.CityLabel.Name = "CityLabel"
        Me.CityLabel.Size = New System.Drawing.Size(166, 32)
        Me.CityLabel.TabIndex = 4
        Me.CityLabel.Text = "City"
        Me.CityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CityLabel.Value = "City"
        '
        'CityComboBox
        '
        Me.CityComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CityComboBox.Location = New System.Drawing.Point(184, 89)
        Me.CityComboBox.MaxDropDownItems = 100
        Me.CityComboBox.Name = "CityComboBox"
        Me.CityComboBox.Size = New System.Drawing.Size(208, 20)
        Me.CityComboBox.TabIndex = 5
        '
        'FileLabel
        '
        Me.FileLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FileLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter5.FormatPattern = ""
        Me.FileLabel.CustomFormatter = CustomFormatter5
        Me.FileLabel.Location = New System.Drawing.Point(12, 121)
        Me.FileLabel.Name = "FileLabel"
        Me.FileLabel.Size = New System.Drawing.Size(166, 32)
        Me.FileLabel.TabIndex = 6
        Me.FileLabel.Text = "Output File Name"
        Me.FileLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FileLabel.Value = "Output File Name"
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(654, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileOpenToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExportToolStripMenuItem, Me.FileToolStripSeparator2, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'FileOpenToolStripMenuItem
        '
        Me.FileOpenToolStripMenuItem.Image = My.Resources.Resources.Open16
        Me.FileOpenToolStripMenuItem.Name = "FileOpenToolStripMenuItem"
        Me.FileOpenToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.FileOpenToolStripMenuItem.Text = "&Specify File"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'FileExportToolStripMenuItem
        '
        Me.FileExportToolStripMenuItem.Image = My.Resources.Resources.DownloadFile16
        Me.FileExportToolStripMenuItem.Name = "FileExportToolStripMenuItem"
        Me.FileExportToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.FileExportToolStripMenuItem.Text = "&Export"
        '
        'FileToolStripSeparator2
        '
        Me.FileToolStripSeparator2.Name = "FileToolStripSeparator2"
        Me.FileToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.FileExitToolStripMenuItem.Text = "&Close"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpContentsIndexToolStripMenuItem
        '
        Me.HelpContentsIndexToolStripMenuItem.Name = "HelpContentsIndexToolStripMenuItem"
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "&Contents Index"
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
        Me.HelpAboutToolStripMenuItem.Text = "&About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.ToolBarToolStripSeparator1, Me.ExportToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(95, 25)
        Me.MasterToolStrip.TabIndex = 1
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = My.Resources.Resources.Open16
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "ToolStripButton1"
        '
        'ToolBarToolStripSeparator1
        '
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ExportToolStripButton
        '
        Me.ExportToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExportToolStripButton.Image = My.Resources.Resources.DownloadFile16
        Me.ExportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToolStripButton.Name = "ExportToolStripButton"
        Me.ExportToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ExportToolStripButton.Text = "ToolStripButton2"
        '
        'TemperatureExportDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(654, 275)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TemperatureExportDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Temperature Export"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MasterStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileBrowseButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents FileTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents FileLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CityComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents CityLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CountryComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents CountryLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CategoryLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CategoryComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox

End Class
