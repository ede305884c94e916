<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentBrowseDialog
    Inherits BaseWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.HintToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.BrowseButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.FilePathTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.FilePathLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.NameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.NameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.InputErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        CType(Me.InputErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BrowseButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FilePathTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FilePathLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.NameTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.NameLabel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(589, 154)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(589, 176)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HintToolStripStatusLabel})
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(589, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'HintToolStripStatusLabel
        '
        Me.HintToolStripStatusLabel.Name = "HintToolStripStatusLabel"
        Me.HintToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(206, 112)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 5
        Me.OKActionButton.Text = "OK"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(302, 112)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 6
        Me.CancelActionButton.Text = "Cancel"
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(549, 75)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(28, 22)
        Me.BrowseButton.TabIndex = 4
        Me.BrowseButton.Text = "..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FilePathTextBox
        '
        CustomFormatter1.FormatPattern = ""
        Me.FilePathTextBox.CustomFormatter = CustomFormatter1
        Me.FilePathTextBox.Location = New System.Drawing.Point(12, 76)
        Me.FilePathTextBox.Name = "FilePathTextBox"
        Me.FilePathTextBox.ReadOnly = True
        Me.FilePathTextBox.Size = New System.Drawing.Size(505, 19)
        Me.FilePathTextBox.TabIndex = 3
        '
        'FilePathLabel
        '
        Me.FilePathLabel.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.FilePathLabel.CustomFormatter = CustomFormatter2
        Me.FilePathLabel.Location = New System.Drawing.Point(12, 59)
        Me.FilePathLabel.Name = "FilePathLabel"
        Me.FilePathLabel.Size = New System.Drawing.Size(51, 12)
        Me.FilePathLabel.TabIndex = 2
        Me.FilePathLabel.Text = "File Path"
        Me.FilePathLabel.Value = "File Path"
        '
        'NameTextBox
        '
        CustomFormatter3.FormatPattern = ""
        Me.NameTextBox.CustomFormatter = CustomFormatter3
        Me.NameTextBox.Location = New System.Drawing.Point(12, 30)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(328, 19)
        Me.NameTextBox.TabIndex = 1
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        CustomFormatter4.FormatPattern = ""
        Me.NameLabel.CustomFormatter = CustomFormatter4
        Me.NameLabel.Location = New System.Drawing.Point(12, 13)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(89, 12)
        Me.NameLabel.TabIndex = 0
        Me.NameLabel.Text = "Document Name"
        Me.NameLabel.Value = "Document Name"
        '
        'InputErrorProvider
        '
        Me.InputErrorProvider.ContainerControl = Me
        '
        'DocumentBrowseDialog
        '
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(589, 176)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DocumentBrowseDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Document Select"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        CType(Me.InputErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents HintToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FilePathTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents FilePathLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents NameTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents NameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents BrowseButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents InputErrorProvider As System.Windows.Forms.ErrorProvider
End Class
