<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FileTaskDialog
	Inherits BaseWindow

	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer

	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.MovingFromLabel = New System.Windows.Forms.Label()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.SourceLinkLabel = New System.Windows.Forms.LinkLabel()
		Me.MovingToLabel = New System.Windows.Forms.Label()
		Me.DestinationLinkLabel = New System.Windows.Forms.LinkLabel()
		Me.DestinationHasLabel = New System.Windows.Forms.Label()
		Me.ReplaceCommandLinkButton = New VALRIVIA.Framework.UI.Forms.Control.CommandLinkButton()
		Me.SkipCommandLinkButton = New VALRIVIA.Framework.UI.Forms.Control.CommandLinkButton()
		Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
		Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
		Me.DirectoryToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
		Me.ToolStripContainer1.ContentPanel.SuspendLayout()
		Me.ToolStripContainer1.SuspendLayout()
		Me.SuspendLayout()
		'
		'MovingFromLabel
		'
		Me.MovingFromLabel.AutoSize = True
		Me.MovingFromLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
		Me.MovingFromLabel.Location = New System.Drawing.Point(3, 0)
		Me.MovingFromLabel.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.MovingFromLabel.Name = "MovingFromLabel"
		Me.MovingFromLabel.Size = New System.Drawing.Size(118, 14)
		Me.MovingFromLabel.TabIndex = 0
		Me.MovingFromLabel.Text = "Moving n items from"
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me.MovingFromLabel)
		Me.FlowLayoutPanel1.Controls.Add(Me.SourceLinkLabel)
		Me.FlowLayoutPanel1.Controls.Add(Me.MovingToLabel)
		Me.FlowLayoutPanel1.Controls.Add(Me.DestinationLinkLabel)
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(20, 12)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(406, 27)
		Me.FlowLayoutPanel1.TabIndex = 1
		'
		'SourceLinkLabel
		'
		Me.SourceLinkLabel.AutoSize = True
		Me.SourceLinkLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
		Me.SourceLinkLabel.Location = New System.Drawing.Point(124, 0)
		Me.SourceLinkLabel.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.SourceLinkLabel.Name = "SourceLinkLabel"
		Me.SourceLinkLabel.Size = New System.Drawing.Size(45, 14)
		Me.SourceLinkLabel.TabIndex = 1
		Me.SourceLinkLabel.TabStop = True
		Me.SourceLinkLabel.Text = "Source"
		'
		'MovingToLabel
		'
		Me.MovingToLabel.AutoSize = True
		Me.MovingToLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
		Me.MovingToLabel.Location = New System.Drawing.Point(172, 0)
		Me.MovingToLabel.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.MovingToLabel.Name = "MovingToLabel"
		Me.MovingToLabel.Size = New System.Drawing.Size(22, 14)
		Me.MovingToLabel.TabIndex = 2
		Me.MovingToLabel.Text = "To"
		'
		'DestinationLinkLabel
		'
		Me.DestinationLinkLabel.AutoSize = True
		Me.DestinationLinkLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
		Me.DestinationLinkLabel.Location = New System.Drawing.Point(197, 0)
		Me.DestinationLinkLabel.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.DestinationLinkLabel.Name = "DestinationLinkLabel"
		Me.DestinationLinkLabel.Size = New System.Drawing.Size(68, 14)
		Me.DestinationLinkLabel.TabIndex = 3
		Me.DestinationLinkLabel.TabStop = True
		Me.DestinationLinkLabel.Text = "Destination"
		'
		'DestinationHasLabel
		'
		Me.DestinationHasLabel.AutoSize = True
		Me.DestinationHasLabel.Font = New System.Drawing.Font("Tahoma", 12.0!)
		Me.DestinationHasLabel.Location = New System.Drawing.Point(22, 53)
		Me.DestinationHasLabel.Name = "DestinationHasLabel"
		Me.DestinationHasLabel.Size = New System.Drawing.Size(349, 19)
		Me.DestinationHasLabel.TabIndex = 2
		Me.DestinationHasLabel.Text = "The destination has 2 files with the same names"
		'
		'ReplaceCommandLinkButton
		'
		Me.ReplaceCommandLinkButton.DescriptionText = ""
		Me.ReplaceCommandLinkButton.DialogResult = System.Windows.Forms.DialogResult.None
		Me.ReplaceCommandLinkButton.Font = New System.Drawing.Font("Tahoma", 12.0!)
		Me.ReplaceCommandLinkButton.HeaderText = "Replace the files in the destination"
		Me.ReplaceCommandLinkButton.Image = Global.Midarel.St.My.Resources.Resources.OK16
		Me.ReplaceCommandLinkButton.ImageVerticalAlign = VALRIVIA.Framework.UI.Forms.Control.VerticalAlign.Top
		Me.ReplaceCommandLinkButton.Location = New System.Drawing.Point(20, 89)
		Me.ReplaceCommandLinkButton.Name = "ReplaceCommandLinkButton"
		Me.ReplaceCommandLinkButton.Size = New System.Drawing.Size(406, 36)
		Me.ReplaceCommandLinkButton.TabIndex = 11
		Me.ReplaceCommandLinkButton.TextVerticalAlign = VALRIVIA.Framework.UI.Forms.Control.VerticalAlign.Top
		'
		'SkipCommandLinkButton
		'
		Me.SkipCommandLinkButton.DescriptionText = ""
		Me.SkipCommandLinkButton.DialogResult = System.Windows.Forms.DialogResult.None
		Me.SkipCommandLinkButton.Font = New System.Drawing.Font("Tahoma", 12.0!)
		Me.SkipCommandLinkButton.HeaderText = "Skip these files"
		Me.SkipCommandLinkButton.Image = Global.Midarel.St.My.Resources.Resources.Undo16
		Me.SkipCommandLinkButton.ImageVerticalAlign = VALRIVIA.Framework.UI.Forms.Control.VerticalAlign.Top
		Me.SkipCommandLinkButton.Location = New System.Drawing.Point(20, 131)
		Me.SkipCommandLinkButton.Name = "SkipCommandLinkButton"
		Me.SkipCommandLinkButton.Size = New System.Drawing.Size(406, 36)
		Me.SkipCommandLinkButton.TabIndex = 11
		Me.SkipCommandLinkButton.TextVerticalAlign = VALRIVIA.Framework.UI.Forms.Control.VerticalAlign.Top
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
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SkipCommandLinkButton)
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ReplaceCommandLinkButton)
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.DestinationHasLabel)
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FlowLayoutPanel1)
		Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(446, 194)
		Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ToolStripContainer1.LeftToolStripPanelVisible = False
		Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStripContainer1.Name = "ToolStripContainer1"
		Me.ToolStripContainer1.RightToolStripPanelVisible = False
		Me.ToolStripContainer1.Size = New System.Drawing.Size(446, 216)
		Me.ToolStripContainer1.TabIndex = 12
		Me.ToolStripContainer1.Text = "ToolStripContainer1"
		Me.ToolStripContainer1.TopToolStripPanelVisible = False
		'
		'MasterStatusBar
		'
		Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
		Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
		Me.MasterStatusBar.Name = "MasterStatusBar"
		Me.MasterStatusBar.Size = New System.Drawing.Size(446, 22)
		Me.MasterStatusBar.SizingGrip = False
		Me.MasterStatusBar.TabIndex = 1
		'
		'FileTaskDialog
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.ClientSize = New System.Drawing.Size(446, 216)
		Me.ControlBox = False
		Me.Controls.Add(Me.ToolStripContainer1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FileTaskDialog"
		Me.SavePosition = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Replace or Skip Files"
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
		Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
		Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
		Me.ToolStripContainer1.ContentPanel.PerformLayout()
		Me.ToolStripContainer1.ResumeLayout(False)
		Me.ToolStripContainer1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents MovingFromLabel As System.Windows.Forms.Label
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents SourceLinkLabel As System.Windows.Forms.LinkLabel
	Friend WithEvents MovingToLabel As System.Windows.Forms.Label
	Friend WithEvents DestinationLinkLabel As System.Windows.Forms.LinkLabel
	Friend WithEvents DestinationHasLabel As System.Windows.Forms.Label
	Friend WithEvents ReplaceCommandLinkButton As VALRIVIA.Framework.UI.Forms.Control.CommandLinkButton
	Friend WithEvents SkipCommandLinkButton As VALRIVIA.Framework.UI.Forms.Control.CommandLinkButton
	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
	Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
	Friend WithEvents DirectoryToolTip As System.Windows.Forms.ToolTip
End Class
