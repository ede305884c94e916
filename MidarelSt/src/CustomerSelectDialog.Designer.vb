<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerSelectDialog
    Inherits BaseWindow

    'Dialog 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.MessageLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.Customer50HzComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.Customer60HzComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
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
        Me.MessageLabel.Location = New System.Drawing.Point(20, 17)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(127, 12)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = "Please select customer."
        Me.MessageLabel.Value = "Please select customer."
        '
        'Customer50HzComboBox
        '
        Me.Customer50HzComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Customer50HzComboBox.FormattingEnabled = True
        Me.Customer50HzComboBox.Location = New System.Drawing.Point(26, 43)
        Me.Customer50HzComboBox.Name = "Customer50HzComboBox"
        Me.Customer50HzComboBox.Size = New System.Drawing.Size(235, 20)
        Me.Customer50HzComboBox.TabIndex = 1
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Customer60HzComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MessageLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Customer50HzComboBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(292, 133)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(292, 155)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(292, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'Customer60HzComboBox
        '
        Me.Customer60HzComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Customer60HzComboBox.FormattingEnabled = True
        Me.Customer60HzComboBox.Location = New System.Drawing.Point(26, 43)
        Me.Customer60HzComboBox.Name = "Customer60HzComboBox"
        Me.Customer60HzComboBox.Size = New System.Drawing.Size(235, 20)
        Me.Customer60HzComboBox.TabIndex = 6
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(154, 88)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 5
        Me.CancelActionButton.Text = "Cancel"
        '
        'OKActionButton
        '
        Me.OKActionButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKActionButton.Location = New System.Drawing.Point(58, 88)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 4
        Me.OKActionButton.Text = "OK"
        '
        'CustomerSelectDialog
        '
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(292, 155)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomerSelectDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer Select"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MessageLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents Customer50HzComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents Customer60HzComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox

End Class
