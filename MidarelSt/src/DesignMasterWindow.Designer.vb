<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DesignMasterWindow
    Inherits BaseWindow

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusStrip = New System.Windows.Forms.StatusStrip
        Me.MainTabControl = New System.Windows.Forms.TabControl
        Me.IndoorListTabPage = New System.Windows.Forms.TabPage
        Me.UnitConnectionTabPage = New System.Windows.Forms.TabPage
        Me.UnitConnectionDrawTabPage = New System.Windows.Forms.TabPage
        Me.BmsSettingTabPage = New System.Windows.Forms.TabPage
        Me.PrintAndCheckTabPage = New System.Windows.Forms.TabPage
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.MasterMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusStrip)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MainTabControl)
        Me.ToolStripContainer1.ContentPanel.Padding = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(784, 489)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(784, 562)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusStrip
        '
        Me.MasterStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusStrip.Name = "MasterStatusStrip"
        Me.MasterStatusStrip.Size = New System.Drawing.Size(784, 22)
        Me.MasterStatusStrip.TabIndex = 0
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.IndoorListTabPage)
        Me.MainTabControl.Controls.Add(Me.UnitConnectionTabPage)
        Me.MainTabControl.Controls.Add(Me.UnitConnectionDrawTabPage)
        Me.MainTabControl.Controls.Add(Me.BmsSettingTabPage)
        Me.MainTabControl.Controls.Add(Me.PrintAndCheckTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Location = New System.Drawing.Point(4, 4)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(776, 481)
        Me.MainTabControl.TabIndex = 0
        '
        'IndoorListTabPage
        '
        Me.IndoorListTabPage.Location = New System.Drawing.Point(4, 22)
        Me.IndoorListTabPage.Name = "IndoorListTabPage"
        Me.IndoorListTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.IndoorListTabPage.Size = New System.Drawing.Size(768, 455)
        Me.IndoorListTabPage.TabIndex = 0
        Me.IndoorListTabPage.Text = "Indoor Unit(s) List"
        Me.IndoorListTabPage.UseVisualStyleBackColor = True
        '
        'UnitConnectionTabPage
        '
        Me.UnitConnectionTabPage.Location = New System.Drawing.Point(4, 22)
        Me.UnitConnectionTabPage.Name = "UnitConnectionTabPage"
        Me.UnitConnectionTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.UnitConnectionTabPage.Size = New System.Drawing.Size(768, 455)
        Me.UnitConnectionTabPage.TabIndex = 1
        Me.UnitConnectionTabPage.Text = "Combination"
        Me.UnitConnectionTabPage.UseVisualStyleBackColor = True
        '
        'UnitConnectionDrawTabPage
        '
        Me.UnitConnectionDrawTabPage.Location = New System.Drawing.Point(4, 22)
        Me.UnitConnectionDrawTabPage.Name = "UnitConnectionDrawTabPage"
        Me.UnitConnectionDrawTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.UnitConnectionDrawTabPage.Size = New System.Drawing.Size(768, 455)
        Me.UnitConnectionDrawTabPage.TabIndex = 2
        Me.UnitConnectionDrawTabPage.Text = "Piping Schematic"
        Me.UnitConnectionDrawTabPage.UseVisualStyleBackColor = True
        '
        'BmsSettingTabPage
        '
        Me.BmsSettingTabPage.Location = New System.Drawing.Point(4, 22)
        Me.BmsSettingTabPage.Name = "BmsSettingTabPage"
        Me.BmsSettingTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.BmsSettingTabPage.Size = New System.Drawing.Size(768, 455)
        Me.BmsSettingTabPage.TabIndex = 3
        Me.BmsSettingTabPage.Text = "CRC/BMS Setting"
        Me.BmsSettingTabPage.UseVisualStyleBackColor = True
        '
        'PrintAndCheckTabPage
        '
        Me.PrintAndCheckTabPage.Location = New System.Drawing.Point(4, 22)
        Me.PrintAndCheckTabPage.Name = "PrintAndCheckTabPage"
        Me.PrintAndCheckTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PrintAndCheckTabPage.Size = New System.Drawing.Size(768, 455)
        Me.PrintAndCheckTabPage.TabIndex = 4
        Me.PrintAndCheckTabPage.Text = "System Check"
        Me.PrintAndCheckTabPage.UseVisualStyleBackColor = True
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(784, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.FileExitToolStripMenuItem.Text = "&Return to Main Menu"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(111, 25)
        Me.MasterToolStrip.TabIndex = 1
        '
        'DesignMasterWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "DesignMasterWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DesignMasterWindow"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents IndoorListTabPage As System.Windows.Forms.TabPage
    Friend WithEvents UnitConnectionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitConnectionDrawTabPage As System.Windows.Forms.TabPage
    Friend WithEvents BmsSettingTabPage As System.Windows.Forms.TabPage
    Friend WithEvents PrintAndCheckTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
