<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PipeLengthDialog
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
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.ActualPipeLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ActualPipeNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.ActualPipeUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.PipeLengthGroupBox = New System.Windows.Forms.GroupBox
        Me.HelpActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.EquivalentPipeLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.EquivalentPipeNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.EquivalentPipeUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.JointSettingGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.JointNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.NameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        CType(Me.ActualPipeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.PipeLengthGroupBox.SuspendLayout()
        CType(Me.EquivalentPipeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.JointSettingGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(190, 144)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 2
        Me.CancelActionButton.Text = "Cancel"
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(94, 144)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 1
        Me.OKActionButton.Text = "OK"
        '
        'ActualPipeLabel
        '
        Me.ActualPipeLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.ActualPipeLabel.CustomFormatter = CustomFormatter1
        Me.ActualPipeLabel.Location = New System.Drawing.Point(18, 23)
        Me.ActualPipeLabel.Name = "ActualPipeLabel"
        Me.ActualPipeLabel.Size = New System.Drawing.Size(102, 12)
        Me.ActualPipeLabel.TabIndex = 0
        Me.ActualPipeLabel.Text = "Actual Pipe Length"
        Me.ActualPipeLabel.Value = "Actual Pipe Length"
        '
        'ActualPipeNumericUpDown
        '
        CustomFormatter2.FormatPattern = ""
        Me.ActualPipeNumericUpDown.CustomFormatter = CustomFormatter2
        Me.ActualPipeNumericUpDown.DecimalPlaces = 1
        Me.ActualPipeNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ActualPipeNumericUpDown.Location = New System.Drawing.Point(196, 16)
        Me.ActualPipeNumericUpDown.Name = "ActualPipeNumericUpDown"
        Me.ActualPipeNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ActualPipeNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.ActualPipeNumericUpDown.Size = New System.Drawing.Size(80, 19)
        Me.ActualPipeNumericUpDown.TabIndex = 1
        Me.ActualPipeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ActualPipeUnitLabel
        '
        Me.ActualPipeUnitLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.ActualPipeUnitLabel.CustomFormatter = CustomFormatter3
        Me.ActualPipeUnitLabel.Location = New System.Drawing.Point(282, 18)
        Me.ActualPipeUnitLabel.Name = "ActualPipeUnitLabel"
        Me.ActualPipeUnitLabel.Size = New System.Drawing.Size(14, 12)
        Me.ActualPipeUnitLabel.TabIndex = 2
        Me.ActualPipeUnitLabel.Text = "m"
        Me.ActualPipeUnitLabel.Value = "m"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.JointSettingGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PipeLengthGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(365, 189)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(365, 211)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(365, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'PipeLengthGroupBox
        '
        Me.PipeLengthGroupBox.Controls.Add(Me.HelpActionButton)
        Me.PipeLengthGroupBox.Controls.Add(Me.EquivalentPipeLabel)
        Me.PipeLengthGroupBox.Controls.Add(Me.EquivalentPipeNumericUpDown)
        Me.PipeLengthGroupBox.Controls.Add(Me.EquivalentPipeUnitLabel)
        Me.PipeLengthGroupBox.Controls.Add(Me.ActualPipeLabel)
        Me.PipeLengthGroupBox.Controls.Add(Me.ActualPipeNumericUpDown)
        Me.PipeLengthGroupBox.Controls.Add(Me.ActualPipeUnitLabel)
        Me.PipeLengthGroupBox.Location = New System.Drawing.Point(12, 61)
        Me.PipeLengthGroupBox.Name = "PipeLengthGroupBox"
        Me.PipeLengthGroupBox.Size = New System.Drawing.Size(341, 71)
        Me.PipeLengthGroupBox.TabIndex = 0
        Me.PipeLengthGroupBox.TabStop = False
        Me.PipeLengthGroupBox.Text = "Pipe length Between Branch"
        '
        'HelpActionButton
        '
        Me.HelpActionButton.Location = New System.Drawing.Point(302, 39)
        Me.HelpActionButton.Name = "HelpActionButton"
        Me.HelpActionButton.Size = New System.Drawing.Size(22, 20)
        Me.HelpActionButton.TabIndex = 6
        Me.HelpActionButton.Text = "?"
        '
        'EquivalentPipeLabel
        '
        Me.EquivalentPipeLabel.AutoSize = True
        CustomFormatter4.FormatPattern = ""
        Me.EquivalentPipeLabel.CustomFormatter = CustomFormatter4
        Me.EquivalentPipeLabel.Location = New System.Drawing.Point(18, 43)
        Me.EquivalentPipeLabel.Name = "EquivalentPipeLabel"
        Me.EquivalentPipeLabel.Size = New System.Drawing.Size(84, 12)
        Me.EquivalentPipeLabel.TabIndex = 3
        Me.EquivalentPipeLabel.Text = "Equivalent Pipe"
        Me.EquivalentPipeLabel.Value = "Equivalent Pipe"
        '
        'EquivalentPipeNumericUpDown
        '
        CustomFormatter5.FormatPattern = ""
        Me.EquivalentPipeNumericUpDown.CustomFormatter = CustomFormatter5
        Me.EquivalentPipeNumericUpDown.DecimalPlaces = 1
        Me.EquivalentPipeNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.EquivalentPipeNumericUpDown.Location = New System.Drawing.Point(196, 41)
        Me.EquivalentPipeNumericUpDown.Name = "EquivalentPipeNumericUpDown"
        Me.EquivalentPipeNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.EquivalentPipeNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.EquivalentPipeNumericUpDown.Size = New System.Drawing.Size(80, 19)
        Me.EquivalentPipeNumericUpDown.TabIndex = 4
        Me.EquivalentPipeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EquivalentPipeUnitLabel
        '
        Me.EquivalentPipeUnitLabel.AutoSize = True
        CustomFormatter6.FormatPattern = ""
        Me.EquivalentPipeUnitLabel.CustomFormatter = CustomFormatter6
        Me.EquivalentPipeUnitLabel.Location = New System.Drawing.Point(282, 43)
        Me.EquivalentPipeUnitLabel.Name = "EquivalentPipeUnitLabel"
        Me.EquivalentPipeUnitLabel.Size = New System.Drawing.Size(14, 12)
        Me.EquivalentPipeUnitLabel.TabIndex = 5
        Me.EquivalentPipeUnitLabel.Text = "m"
        Me.EquivalentPipeUnitLabel.Value = "m"
        '
        'JointSettingGroupBox
        '
        Me.JointSettingGroupBox.Controls.Add(Me.NameTextBox)
        Me.JointSettingGroupBox.Controls.Add(Me.JointNameLabel)
        Me.JointSettingGroupBox.Location = New System.Drawing.Point(12, 6)
        Me.JointSettingGroupBox.Name = "JointSettingGroupBox"
        Me.JointSettingGroupBox.Size = New System.Drawing.Size(341, 49)
        Me.JointSettingGroupBox.TabIndex = 3
        Me.JointSettingGroupBox.TabStop = False
        Me.JointSettingGroupBox.Text = "Joint Setting"
        '
        'JointNameLabel
        '
        Me.JointNameLabel.AutoSize = True
        CustomFormatter7.FormatPattern = ""
        Me.JointNameLabel.CustomFormatter = CustomFormatter7
        Me.JointNameLabel.Location = New System.Drawing.Point(18, 23)
        Me.JointNameLabel.Name = "JointNameLabel"
        Me.JointNameLabel.Size = New System.Drawing.Size(34, 12)
        Me.JointNameLabel.TabIndex = 0
        Me.JointNameLabel.Text = "Name"
        Me.JointNameLabel.Value = "Name"
        '
        'NameTextBox
        '
        CustomFormatter8.FormatPattern = ""
        Me.NameTextBox.CustomFormatter = CustomFormatter8
        Me.NameTextBox.Location = New System.Drawing.Point(137, 20)
        Me.NameTextBox.MaxLength = 0
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(187, 19)
        Me.NameTextBox.TabIndex = 1
        '
        'PipeLengthDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(365, 211)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PipeLengthDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pipe Length"
        CType(Me.ActualPipeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.PipeLengthGroupBox.ResumeLayout(False)
        Me.PipeLengthGroupBox.PerformLayout()
        CType(Me.EquivalentPipeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.JointSettingGroupBox.ResumeLayout(False)
        Me.JointSettingGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents ActualPipeNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents ActualPipeLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ActualPipeUnitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents PipeLengthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents HelpActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents EquivalentPipeLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents EquivalentPipeNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents EquivalentPipeUnitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents JointSettingGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents NameTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents JointNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
End Class
