<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JointDeleteConfirmDialog
    Inherits Midarel.St.BaseWindow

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
        Me.MessageLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.BasicStatusBar1 = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.LowerDeleteButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.UpperDeleteButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.AllDeleteButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.BasicLabel2 = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.BasicLabel1 = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.MessageLabel.CustomFormatter = CustomFormatter1
        Me.MessageLabel.Location = New System.Drawing.Point(10, 16)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(209, 12)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = "Please select where you want to delete."
        Me.MessageLabel.Value = "Please select where you want to delete."
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.y_joint
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.ImageLocation = ""
        Me.PictureBox1.Location = New System.Drawing.Point(12, 45)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(350, 80)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.BasicStatusBar1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.LowerDeleteButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UpperDeleteButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.AllDeleteButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BasicLabel2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BasicLabel1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MessageLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PictureBox1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(374, 322)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(374, 344)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'BasicStatusBar1
        '
        Me.BasicStatusBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.BasicStatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.BasicStatusBar1.Name = "BasicStatusBar1"
        Me.BasicStatusBar1.Size = New System.Drawing.Size(374, 22)
        Me.BasicStatusBar1.TabIndex = 0
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(12, 278)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(350, 32)
        Me.CancelActionButton.TabIndex = 6
        Me.CancelActionButton.Text = "Cancel"
        Me.CancelActionButton.UseVisualStyleBackColor = True
        '
        'LowerDeleteButton
        '
        Me.LowerDeleteButton.Location = New System.Drawing.Point(12, 218)
        Me.LowerDeleteButton.Name = "LowerDeleteButton"
        Me.LowerDeleteButton.Size = New System.Drawing.Size(350, 32)
        Me.LowerDeleteButton.TabIndex = 5
        Me.LowerDeleteButton.Text = "Lower connected units"
        Me.LowerDeleteButton.UseVisualStyleBackColor = True
        '
        'UpperDeleteButton
        '
        Me.UpperDeleteButton.Location = New System.Drawing.Point(12, 180)
        Me.UpperDeleteButton.Name = "UpperDeleteButton"
        Me.UpperDeleteButton.Size = New System.Drawing.Size(350, 32)
        Me.UpperDeleteButton.TabIndex = 4
        Me.UpperDeleteButton.Text = "Upper connected units"
        Me.UpperDeleteButton.UseVisualStyleBackColor = True
        '
        'AllDeleteButton
        '
        Me.AllDeleteButton.Location = New System.Drawing.Point(12, 142)
        Me.AllDeleteButton.Name = "AllDeleteButton"
        Me.AllDeleteButton.Size = New System.Drawing.Size(350, 32)
        Me.AllDeleteButton.TabIndex = 3
        Me.AllDeleteButton.Text = "Joint and connected units"
        Me.AllDeleteButton.UseVisualStyleBackColor = True
        '
        'BasicLabel2
        '
        Me.BasicLabel2.AutoSize = True
        Me.BasicLabel2.BackColor = System.Drawing.SystemColors.Window
        CustomFormatter2.FormatPattern = ""
        Me.BasicLabel2.CustomFormatter = CustomFormatter2
        Me.BasicLabel2.Location = New System.Drawing.Point(214, 69)
        Me.BasicLabel2.Name = "BasicLabel2"
        Me.BasicLabel2.Size = New System.Drawing.Size(120, 12)
        Me.BasicLabel2.TabIndex = 1
        Me.BasicLabel2.Text = "Upper connected units"
        Me.BasicLabel2.Value = "Upper connected units"
        '
        'BasicLabel1
        '
        Me.BasicLabel1.AutoSize = True
        Me.BasicLabel1.BackColor = System.Drawing.SystemColors.Window
        CustomFormatter3.FormatPattern = ""
        Me.BasicLabel1.CustomFormatter = CustomFormatter3
        Me.BasicLabel1.Location = New System.Drawing.Point(214, 90)
        Me.BasicLabel1.Name = "BasicLabel1"
        Me.BasicLabel1.Size = New System.Drawing.Size(120, 12)
        Me.BasicLabel1.TabIndex = 2
        Me.BasicLabel1.Text = "Lower connected units"
        Me.BasicLabel1.Value = "Lower connected units"
        '
        'JointDeleteConfirmDialog
        '
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(374, 344)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JointDeleteConfirmDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Y-Shape Branching Joint Delete"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MessageLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents BasicStatusBar1 As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents BasicLabel1 As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents BasicLabel2 As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents LowerDeleteButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents UpperDeleteButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents AllDeleteButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
End Class
