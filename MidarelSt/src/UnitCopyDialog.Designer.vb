<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitCopyDialog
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
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.CountLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.CopyNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.CopyCountFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.CopyNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CopyCountFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.CountLabel.CustomFormatter = CustomFormatter1
        Me.CountLabel.Location = New System.Drawing.Point(56, 12)
        Me.CountLabel.Margin = New System.Windows.Forms.Padding(3, 12, 3, 0)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(65, 12)
        Me.CountLabel.TabIndex = 0
        Me.CountLabel.Text = "Copy Count"
        Me.CountLabel.Value = "Copy Count"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(145, 50)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 3
        Me.CancelActionButton.Text = "Cancel"
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(49, 50)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 2
        Me.OKActionButton.Text = "OK"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CopyCountFlowLayoutPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(274, 93)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(274, 115)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(274, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'CopyNumericUpDown
        '
        CustomFormatter2.FormatPattern = ""
        Me.CopyNumericUpDown.CustomFormatter = CustomFormatter2
        Me.CopyNumericUpDown.Font = New System.Drawing.Font("MS UI Gothic", 14.25!)
        Me.CopyNumericUpDown.Location = New System.Drawing.Point(127, 3)
        Me.CopyNumericUpDown.Name = "CopyNumericUpDown"
        Me.CopyNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CopyNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.CopyNumericUpDown.Size = New System.Drawing.Size(84, 26)
        Me.CopyNumericUpDown.TabIndex = 1
        Me.CopyNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CopyCountFlowLayoutPanel
        '
        Me.CopyCountFlowLayoutPanel.Controls.Add(Me.CopyNumericUpDown)
        Me.CopyCountFlowLayoutPanel.Controls.Add(Me.CountLabel)
        Me.CopyCountFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.CopyCountFlowLayoutPanel.Location = New System.Drawing.Point(4, 8)
        Me.CopyCountFlowLayoutPanel.Name = "CopyCountFlowLayoutPanel"
        Me.CopyCountFlowLayoutPanel.Size = New System.Drawing.Size(214, 35)
        Me.CopyCountFlowLayoutPanel.TabIndex = 4
        '
        'UnitCopyDialog
        '
        Me.AcceptButton = Me.OKActionButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(274, 115)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitCopyDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.CopyNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CopyCountFlowLayoutPanel.ResumeLayout(False)
        Me.CopyCountFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents CopyNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CountLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents CopyCountFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel

End Class
