<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PriceListWindow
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.ActiveToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MainTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl()
        Me.AllTabPage = New System.Windows.Forms.TabPage()
        Me.OutdoorTabPage = New System.Windows.Forms.TabPage()
        Me.OutdoorTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl()
        Me.OutdoorAllTabPage = New System.Windows.Forms.TabPage()
        Me.IndoorTabPage = New System.Windows.Forms.TabPage()
        Me.IndoorTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl()
        Me.IndoorAllTabPage = New System.Windows.Forms.TabPage()
        Me.TShapeTabPage = New System.Windows.Forms.TabPage()
        Me.JointTabPage = New System.Windows.Forms.TabPage()
        Me.HeaderTabPage = New System.Windows.Forms.TabPage()
        Me.AccessoriesTabPage = New System.Windows.Forms.TabPage()
        Me.BmsTabPage = New System.Windows.Forms.TabPage()
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilePriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilePriceListImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilePriceListExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpAboutToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.OutdoorTabPage.SuspendLayout()
        Me.OutdoorTabControl.SuspendLayout()
        Me.IndoorTabPage.SuspendLayout()
        Me.IndoorTabControl.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MainTabControl)
        Me.ToolStripContainer1.ContentPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(684, 338)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(684, 412)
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActiveToolStripStatusLabel, Me.MessageToolStripStatusLabel})
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(684, 23)
        Me.MasterStatusBar.TabIndex = 0
        '
        'ActiveToolStripStatusLabel
        '
        Me.ActiveToolStripStatusLabel.Name = "ActiveToolStripStatusLabel"
        Me.ActiveToolStripStatusLabel.Size = New System.Drawing.Size(0, 18)
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(274, 18)
        Me.MessageToolStripStatusLabel.Text = "You can make a price change for each device."
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.AllTabPage)
        Me.MainTabControl.Controls.Add(Me.OutdoorTabPage)
        Me.MainTabControl.Controls.Add(Me.IndoorTabPage)
        Me.MainTabControl.Controls.Add(Me.TShapeTabPage)
        Me.MainTabControl.Controls.Add(Me.JointTabPage)
        Me.MainTabControl.Controls.Add(Me.HeaderTabPage)
        Me.MainTabControl.Controls.Add(Me.AccessoriesTabPage)
        Me.MainTabControl.Controls.Add(Me.BmsTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Location = New System.Drawing.Point(3, 3)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(678, 332)
        Me.MainTabControl.TabIndex = 0
        '
        'AllTabPage
        '
        Me.AllTabPage.Location = New System.Drawing.Point(4, 22)
        Me.AllTabPage.Name = "AllTabPage"
        Me.AllTabPage.Padding = New System.Windows.Forms.Padding(6)
        Me.AllTabPage.Size = New System.Drawing.Size(670, 306)
        Me.AllTabPage.TabIndex = 1
        Me.AllTabPage.Text = "All"
        Me.AllTabPage.UseVisualStyleBackColor = True
        '
        'OutdoorTabPage
        '
        Me.OutdoorTabPage.Controls.Add(Me.OutdoorTabControl)
        Me.OutdoorTabPage.Location = New System.Drawing.Point(4, 22)
        Me.OutdoorTabPage.Name = "OutdoorTabPage"
        Me.OutdoorTabPage.Padding = New System.Windows.Forms.Padding(6)
        Me.OutdoorTabPage.Size = New System.Drawing.Size(670, 306)
        Me.OutdoorTabPage.TabIndex = 2
        Me.OutdoorTabPage.Text = "Outdoor"
        Me.OutdoorTabPage.UseVisualStyleBackColor = True
        '
        'OutdoorTabControl
        '
        Me.OutdoorTabControl.Controls.Add(Me.OutdoorAllTabPage)
        Me.OutdoorTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorTabControl.Location = New System.Drawing.Point(6, 6)
        Me.OutdoorTabControl.Name = "OutdoorTabControl"
        Me.OutdoorTabControl.SelectedIndex = 0
        Me.OutdoorTabControl.Size = New System.Drawing.Size(658, 294)
        Me.OutdoorTabControl.TabIndex = 1
        '
        'OutdoorAllTabPage
        '
        Me.OutdoorAllTabPage.Location = New System.Drawing.Point(4, 22)
        Me.OutdoorAllTabPage.Name = "OutdoorAllTabPage"
        Me.OutdoorAllTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OutdoorAllTabPage.Size = New System.Drawing.Size(650, 268)
        Me.OutdoorAllTabPage.TabIndex = 0
        Me.OutdoorAllTabPage.Text = "All"
        Me.OutdoorAllTabPage.UseVisualStyleBackColor = True
        '
        'IndoorTabPage
        '
        Me.IndoorTabPage.Controls.Add(Me.IndoorTabControl)
        Me.IndoorTabPage.Location = New System.Drawing.Point(4, 22)
        Me.IndoorTabPage.Name = "IndoorTabPage"
        Me.IndoorTabPage.Padding = New System.Windows.Forms.Padding(6)
        Me.IndoorTabPage.Size = New System.Drawing.Size(670, 306)
        Me.IndoorTabPage.TabIndex = 0
        Me.IndoorTabPage.Text = "Indoor"
        Me.IndoorTabPage.UseVisualStyleBackColor = True
        '
        'IndoorTabControl
        '
        Me.IndoorTabControl.Controls.Add(Me.IndoorAllTabPage)
        Me.IndoorTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorTabControl.Location = New System.Drawing.Point(6, 6)
        Me.IndoorTabControl.Name = "IndoorTabControl"
        Me.IndoorTabControl.SelectedIndex = 0
        Me.IndoorTabControl.Size = New System.Drawing.Size(658, 294)
        Me.IndoorTabControl.TabIndex = 0
        '
        'IndoorAllTabPage
        '
        Me.IndoorAllTabPage.Location = New System.Drawing.Point(4, 22)
        Me.IndoorAllTabPage.Name = "IndoorAllTabPage"
        Me.IndoorAllTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.IndoorAllTabPage.Size = New System.Drawing.Size(650, 268)
        Me.IndoorAllTabPage.TabIndex = 0
        Me.IndoorAllTabPage.Text = "All"
        Me.IndoorAllTabPage.UseVisualStyleBackColor = True
        '
        'TShapeTabPage
        '
        Me.TShapeTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TShapeTabPage.Name = "TShapeTabPage"
        Me.TShapeTabPage.Size = New System.Drawing.Size(670, 306)
        Me.TShapeTabPage.TabIndex = 5
        Me.TShapeTabPage.Text = "Outdoor Connection Kits"
        Me.TShapeTabPage.UseVisualStyleBackColor = True
        '
        'JointTabPage
        '
        Me.JointTabPage.Location = New System.Drawing.Point(4, 22)
        Me.JointTabPage.Name = "JointTabPage"
        Me.JointTabPage.Size = New System.Drawing.Size(670, 306)
        Me.JointTabPage.TabIndex = 6
        Me.JointTabPage.Text = "Y-joints"
        Me.JointTabPage.UseVisualStyleBackColor = True
        '
        'HeaderTabPage
        '
        Me.HeaderTabPage.Location = New System.Drawing.Point(4, 22)
        Me.HeaderTabPage.Name = "HeaderTabPage"
        Me.HeaderTabPage.Size = New System.Drawing.Size(670, 306)
        Me.HeaderTabPage.TabIndex = 7
        Me.HeaderTabPage.Text = "Header"
        Me.HeaderTabPage.UseVisualStyleBackColor = True
        '
        'AccessoriesTabPage
        '
        Me.AccessoriesTabPage.Location = New System.Drawing.Point(4, 22)
        Me.AccessoriesTabPage.Name = "AccessoriesTabPage"
        Me.AccessoriesTabPage.Size = New System.Drawing.Size(670, 306)
        Me.AccessoriesTabPage.TabIndex = 8
        Me.AccessoriesTabPage.Text = "Accessories"
        Me.AccessoriesTabPage.UseVisualStyleBackColor = True
        '
        'BmsTabPage
        '
        Me.BmsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.BmsTabPage.Name = "BmsTabPage"
        Me.BmsTabPage.Size = New System.Drawing.Size(670, 306)
        Me.BmsTabPage.TabIndex = 9
        Me.BmsTabPage.Text = "Central Control Devices"
        Me.BmsTabPage.UseVisualStyleBackColor = True
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(684, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FilePriceListToolStripMenuItem, Me.FileToolStripSeparator2, Me.FileExitToolStripMenuItem})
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
        'FilePriceListToolStripMenuItem
        '
        Me.FilePriceListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilePriceListImportToolStripMenuItem, Me.FilePriceListExportToolStripMenuItem})
        Me.FilePriceListToolStripMenuItem.Name = "FilePriceListToolStripMenuItem"
        Me.FilePriceListToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FilePriceListToolStripMenuItem.Text = "&Price List"
        '
        'FilePriceListImportToolStripMenuItem
        '
        Me.FilePriceListImportToolStripMenuItem.Image = My.Resources.Resources.UploadFile16
        Me.FilePriceListImportToolStripMenuItem.Name = "FilePriceListImportToolStripMenuItem"
        Me.FilePriceListImportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FilePriceListImportToolStripMenuItem.Text = "&Import"
        '
        'FilePriceListExportToolStripMenuItem
        '
        Me.FilePriceListExportToolStripMenuItem.Image = My.Resources.Resources.DownloadFile16
        Me.FilePriceListExportToolStripMenuItem.Name = "FilePriceListExportToolStripMenuItem"
        Me.FilePriceListExportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FilePriceListExportToolStripMenuItem.Text = "&Export"
        '
        'FileToolStripSeparator2
        '
        Me.FileToolStripSeparator2.Name = "FileToolStripSeparator2"
        Me.FileToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpAboutToolToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpAboutToolToolStripMenuItem
        '
        Me.HelpAboutToolToolStripMenuItem.Name = "HelpAboutToolToolStripMenuItem"
        Me.HelpAboutToolToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpAboutToolToolStripMenuItem.Text = "&About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(35, 25)
        Me.MasterToolStrip.TabIndex = 1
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
        'PriceListWindow
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(684, 412)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.Name = "PriceListWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Price List"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.OutdoorTabPage.ResumeLayout(False)
        Me.OutdoorTabControl.ResumeLayout(False)
        Me.IndoorTabPage.ResumeLayout(False)
        Me.IndoorTabControl.ResumeLayout(False)
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MainTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents IndoorTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AllTabPage As System.Windows.Forms.TabPage
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents IndoorTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents IndoorAllTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OutdoorTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OutdoorTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents OutdoorAllTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilePriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePriceListExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePriceListImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActiveToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TShapeTabPage As System.Windows.Forms.TabPage
    Friend WithEvents JointTabPage As System.Windows.Forms.TabPage
    Friend WithEvents HeaderTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AccessoriesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents BmsTabPage As System.Windows.Forms.TabPage
End Class
