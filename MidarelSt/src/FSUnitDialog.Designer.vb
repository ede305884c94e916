Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Globalization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSUnitDialog
    Inherits Midarel.St.BaseWindow

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter9 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter10 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter11 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.HeightLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.HeightNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.HeightLengthLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.PipeLengthGroupBox = New System.Windows.Forms.GroupBox
        Me.HelpActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.EquivalentPipeLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.EquivalentPipeNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.EquivalentPipeUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ActualPipeLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ActualPipeNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.ActualPipeUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.FSSettingGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.NameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.FSNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.PipeLengthGroupBox.SuspendLayout()
        CType(Me.EquivalentPipeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActualPipeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FSSettingGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(190, 205)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 6
        Me.CancelActionButton.Text = "Cancel"
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(94, 205)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 5
        Me.OKActionButton.Text = "OK"
        '
        'HeightLabel
        '
        Me.HeightLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.HeightLabel.CustomFormatter = CustomFormatter1
        Me.HeightLabel.Location = New System.Drawing.Point(294, 169)
        Me.HeightLabel.Name = "HeightLabel"
        Me.HeightLabel.Size = New System.Drawing.Size(14, 12)
        Me.HeightLabel.TabIndex = 4
        Me.HeightLabel.Text = "m"
        Me.HeightLabel.Value = "m"
        '
        'HeightNumericUpDown
        '
        CustomFormatter2.FormatPattern = ""
        Me.HeightNumericUpDown.CustomFormatter = CustomFormatter2
        Me.HeightNumericUpDown.DecimalPlaces = 1
        Me.HeightNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.HeightNumericUpDown.Location = New System.Drawing.Point(208, 167)
        Me.HeightNumericUpDown.Name = "HeightNumericUpDown"
        Me.HeightNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HeightNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.HeightNumericUpDown.Size = New System.Drawing.Size(80, 19)
        Me.HeightNumericUpDown.TabIndex = 3
        Me.HeightNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'HeightLengthLabel
        '
        Me.HeightLengthLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.HeightLengthLabel.CustomFormatter = CustomFormatter3
        Me.HeightLengthLabel.Location = New System.Drawing.Point(15, 143)
        Me.HeightLengthLabel.Name = "HeightLengthLabel"
        Me.HeightLengthLabel.Size = New System.Drawing.Size(240, 12)
        Me.HeightLengthLabel.TabIndex = 2
        Me.HeightLengthLabel.Text = "Height difference between Indoor and Outdoor"
        Me.HeightLengthLabel.Value = "Height difference between Indoor and Outdoor"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FSSettingGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PipeLengthGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.HeightLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.HeightNumericUpDown)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.HeightLengthLabel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(365, 250)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(365, 272)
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
        Me.PipeLengthGroupBox.TabIndex = 1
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
        'ActualPipeLabel
        '
        Me.ActualPipeLabel.AutoSize = True
        CustomFormatter7.FormatPattern = ""
        Me.ActualPipeLabel.CustomFormatter = CustomFormatter7
        Me.ActualPipeLabel.Location = New System.Drawing.Point(18, 23)
        Me.ActualPipeLabel.Name = "ActualPipeLabel"
        Me.ActualPipeLabel.Size = New System.Drawing.Size(102, 12)
        Me.ActualPipeLabel.TabIndex = 0
        Me.ActualPipeLabel.Text = "Actual Pipe Length"
        Me.ActualPipeLabel.Value = "Actual Pipe Length"
        '
        'ActualPipeNumericUpDown
        '
        CustomFormatter8.FormatPattern = ""
        Me.ActualPipeNumericUpDown.CustomFormatter = CustomFormatter8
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
        CustomFormatter9.FormatPattern = ""
        Me.ActualPipeUnitLabel.CustomFormatter = CustomFormatter9
        Me.ActualPipeUnitLabel.Location = New System.Drawing.Point(282, 18)
        Me.ActualPipeUnitLabel.Name = "ActualPipeUnitLabel"
        Me.ActualPipeUnitLabel.Size = New System.Drawing.Size(14, 12)
        Me.ActualPipeUnitLabel.TabIndex = 2
        Me.ActualPipeUnitLabel.Text = "m"
        Me.ActualPipeUnitLabel.Value = "m"
        '
        'FSSettingGroupBox
        '
        Me.FSSettingGroupBox.Controls.Add(Me.NameTextBox)
        Me.FSSettingGroupBox.Controls.Add(Me.FSNameLabel)
        Me.FSSettingGroupBox.Location = New System.Drawing.Point(12, 6)
        Me.FSSettingGroupBox.Name = "FSSettingGroupBox"
        Me.FSSettingGroupBox.Size = New System.Drawing.Size(341, 49)
        Me.FSSettingGroupBox.TabIndex = 0
        Me.FSSettingGroupBox.TabStop = False
        Me.FSSettingGroupBox.Text = "FS Setting"
        '
        'NameTextBox
        '
        CustomFormatter10.FormatPattern = ""
        Me.NameTextBox.CustomFormatter = CustomFormatter10
        Me.NameTextBox.Location = New System.Drawing.Point(137, 20)
        Me.NameTextBox.MaxLength = 0
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(187, 19)
        Me.NameTextBox.TabIndex = 1
        '
        'FSNameLabel
        '
        Me.FSNameLabel.AutoSize = True
        CustomFormatter11.FormatPattern = ""
        Me.FSNameLabel.CustomFormatter = CustomFormatter11
        Me.FSNameLabel.Location = New System.Drawing.Point(18, 23)
        Me.FSNameLabel.Name = "FSNameLabel"
        Me.FSNameLabel.Size = New System.Drawing.Size(34, 12)
        Me.FSNameLabel.TabIndex = 0
        Me.FSNameLabel.Text = "Name"
        Me.FSNameLabel.Value = "Name"
        '
        'FSUnitDialog
        '
        Me.AcceptButton = Me.OKActionButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(365, 272)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSUnitDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FS Unit Data"
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.PipeLengthGroupBox.ResumeLayout(False)
        Me.PipeLengthGroupBox.PerformLayout()
        CType(Me.EquivalentPipeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActualPipeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FSSettingGroupBox.ResumeLayout(False)
        Me.FSSettingGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents HeightLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents HeightLengthLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents HeightNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents PipeLengthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents HelpActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents EquivalentPipeLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents EquivalentPipeNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents EquivalentPipeUnitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ActualPipeLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ActualPipeNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents ActualPipeUnitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FSSettingGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents NameTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents FSNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
End Class
