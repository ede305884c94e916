<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ControllerSettingDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControllerSettingDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Me.ControllerStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.ControllerStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.ConnectSystemGroupBox = New System.Windows.Forms.GroupBox()
        Me.ConnectSystemSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.RemoteGroupBox = New System.Windows.Forms.GroupBox()
        Me.NameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.RemoteComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.Line2RadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.Line1RadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.LantaliaLinkLineLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.NameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.RemoteLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.ScheduleTimerLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.ScheduleTimerCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox()
        Me.ControllerStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ControllerStripContainer.ContentPanel.SuspendLayout()
        Me.ControllerStripContainer.SuspendLayout()
        Me.ConnectSystemGroupBox.SuspendLayout()
        CType(Me.ConnectSystemSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RemoteGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ControllerStripContainer
        '
        '
        'ControllerStripContainer.BottomToolStripPanel
        '
        Me.ControllerStripContainer.BottomToolStripPanel.Controls.Add(Me.ControllerStatusStrip)
        '
        'ControllerStripContainer.ContentPanel
        '
        Me.ControllerStripContainer.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ControllerStripContainer.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ControllerStripContainer.ContentPanel.Controls.Add(Me.ConnectSystemGroupBox)
        Me.ControllerStripContainer.ContentPanel.Controls.Add(Me.RemoteGroupBox)
        Me.ControllerStripContainer.ContentPanel.Size = New System.Drawing.Size(594, 334)
        Me.ControllerStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControllerStripContainer.LeftToolStripPanelVisible = False
        Me.ControllerStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ControllerStripContainer.Name = "ControllerStripContainer"
        Me.ControllerStripContainer.RightToolStripPanelVisible = False
        Me.ControllerStripContainer.Size = New System.Drawing.Size(594, 356)
        Me.ControllerStripContainer.TabIndex = 0
        Me.ControllerStripContainer.Text = "ToolStripContainer1"
        Me.ControllerStripContainer.TopToolStripPanelVisible = False
        '
        'ControllerStatusStrip
        '
        Me.ControllerStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ControllerStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.ControllerStatusStrip.Name = "ControllerStatusStrip"
        Me.ControllerStatusStrip.Size = New System.Drawing.Size(594, 22)
        Me.ControllerStatusStrip.TabIndex = 0
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(380, 299)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(100, 24)
        Me.OKActionButton.TabIndex = 10
        Me.OKActionButton.Text = "OK"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(486, 299)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(100, 24)
        Me.CancelActionButton.TabIndex = 11
        Me.CancelActionButton.Text = "Cancel"
        '
        'ConnectSystemGroupBox
        '
        Me.ConnectSystemGroupBox.Controls.Add(Me.ConnectSystemSheet)
        Me.ConnectSystemGroupBox.Location = New System.Drawing.Point(7, 144)
        Me.ConnectSystemGroupBox.Name = "ConnectSystemGroupBox"
        Me.ConnectSystemGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.ConnectSystemGroupBox.Size = New System.Drawing.Size(580, 150)
        Me.ConnectSystemGroupBox.TabIndex = 8
        Me.ConnectSystemGroupBox.TabStop = False
        Me.ConnectSystemGroupBox.Text = "Connection System selection"
        '
        'ConnectSystemSheet
        '
        Me.ConnectSystemSheet.AllowDragDropRange = False
        Me.ConnectSystemSheet.AllowDropDown = False
        Me.ConnectSystemSheet.Data = CType(resources.GetObject("ConnectSystemSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectSystemSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConnectSystemSheet.Location = New System.Drawing.Point(7, 19)
        MessageManager1.Resource = Nothing
        Me.ConnectSystemSheet.MessageManager = MessageManager1
        Me.ConnectSystemSheet.Name = "ConnectSystemSheet"
        Me.ConnectSystemSheet.Size = New System.Drawing.Size(566, 124)
        Me.ConnectSystemSheet.SortEnabled = True
        Me.ConnectSystemSheet.SortKey = -1
        Me.ConnectSystemSheet.SortKeyCompare = ColumnCompare1
        Me.ConnectSystemSheet.SortKeyOrder = CType(1, GrapeCity.Win.ElTabelle.SortOrder)
        Me.ConnectSystemSheet.TabIndex = 9
        '
        'RemoteGroupBox
        '
        Me.RemoteGroupBox.Controls.Add(Me.ScheduleTimerCheckBox)
        Me.RemoteGroupBox.Controls.Add(Me.ScheduleTimerLabel)
        Me.RemoteGroupBox.Controls.Add(Me.NameTextBox)
        Me.RemoteGroupBox.Controls.Add(Me.RemoteComboBox)
        Me.RemoteGroupBox.Controls.Add(Me.Line2RadioButton)
        Me.RemoteGroupBox.Controls.Add(Me.Line1RadioButton)
        Me.RemoteGroupBox.Controls.Add(Me.LantaliaLinkLineLabel)
        Me.RemoteGroupBox.Controls.Add(Me.NameLabel)
        Me.RemoteGroupBox.Controls.Add(Me.RemoteLabel)
        Me.RemoteGroupBox.Location = New System.Drawing.Point(7, 12)
        Me.RemoteGroupBox.Name = "RemoteGroupBox"
        Me.RemoteGroupBox.Size = New System.Drawing.Size(580, 126)
        Me.RemoteGroupBox.TabIndex = 0
        Me.RemoteGroupBox.TabStop = False
        Me.RemoteGroupBox.Text = "Central Remote Controller List"
        '
        'NameTextBox
        '
        CustomFormatter1.FormatPattern = ""
        Me.NameTextBox.CustomFormatter = CustomFormatter1
        Me.NameTextBox.HighlightText = True
        Me.NameTextBox.Location = New System.Drawing.Point(257, 44)
        Me.NameTextBox.MaxLength = 128
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(308, 19)
        Me.NameTextBox.TabIndex = 4
        '
        'RemoteComboBox
        '
        Me.RemoteComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RemoteComboBox.Location = New System.Drawing.Point(257, 17)
        Me.RemoteComboBox.MaxLength = 128
        Me.RemoteComboBox.Name = "RemoteComboBox"
        Me.RemoteComboBox.Size = New System.Drawing.Size(308, 20)
        Me.RemoteComboBox.TabIndex = 2
        '
        'Line2RadioButton
        '
        Me.Line2RadioButton.AutoSize = True
        Me.Line2RadioButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Line2RadioButton.Location = New System.Drawing.Point(391, 73)
        Me.Line2RadioButton.Name = "Line2RadioButton"
        Me.Line2RadioButton.Size = New System.Drawing.Size(117, 17)
        Me.Line2RadioButton.TabIndex = 7
        Me.Line2RadioButton.Text = "LANTALIA-LINK Line 2"
        '
        'Line1RadioButton
        '
        Me.Line1RadioButton.AutoSize = True
        Me.Line1RadioButton.Checked = True
        Me.Line1RadioButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Line1RadioButton.Location = New System.Drawing.Point(257, 73)
        Me.Line1RadioButton.Name = "Line1RadioButton"
        Me.Line1RadioButton.Size = New System.Drawing.Size(117, 17)
        Me.Line1RadioButton.TabIndex = 6
        Me.Line1RadioButton.TabStop = True
        Me.Line1RadioButton.Text = "LANTALIA-LINK Line 1"
        '
        'LantaliaLinkLineLabel
        '
        Me.LantaliaLinkLineLabel.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.LantaliaLinkLineLabel.CustomFormatter = CustomFormatter2
        Me.LantaliaLinkLineLabel.Location = New System.Drawing.Point(8, 74)
        Me.LantaliaLinkLineLabel.Name = "LantaliaLinkLineLabel"
        Me.LantaliaLinkLineLabel.Size = New System.Drawing.Size(83, 12)
        Me.LantaliaLinkLineLabel.TabIndex = 5
        Me.LantaliaLinkLineLabel.Text = "LANTALIA-LINK Line"
        Me.LantaliaLinkLineLabel.Value = "LANTALIA-LINK Line"
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.NameLabel.CustomFormatter = CustomFormatter3
        Me.NameLabel.Location = New System.Drawing.Point(8, 47)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(88, 12)
        Me.NameLabel.TabIndex = 3
        Me.NameLabel.Text = "Controller Name"
        Me.NameLabel.Value = "Controller Name"
        '
        'RemoteLabel
        '
        Me.RemoteLabel.AutoSize = True
        CustomFormatter4.FormatPattern = ""
        Me.RemoteLabel.CustomFormatter = CustomFormatter4
        Me.RemoteLabel.Location = New System.Drawing.Point(8, 20)
        Me.RemoteLabel.Name = "RemoteLabel"
        Me.RemoteLabel.Size = New System.Drawing.Size(139, 12)
        Me.RemoteLabel.TabIndex = 1
        Me.RemoteLabel.Text = "Central Remote Controller"
        Me.RemoteLabel.Value = "Central Remote Controller"
        '
        'ScheduleTimerLabel
        '
        Me.ScheduleTimerLabel.AutoSize = True
        CustomFormatter5.FormatPattern = ""
        Me.ScheduleTimerLabel.CustomFormatter = CustomFormatter5
        Me.ScheduleTimerLabel.Location = New System.Drawing.Point(8, 101)
        Me.ScheduleTimerLabel.Name = "ScheduleTimerLabel"
        Me.ScheduleTimerLabel.Size = New System.Drawing.Size(84, 12)
        Me.ScheduleTimerLabel.TabIndex = 8
        Me.ScheduleTimerLabel.Text = "Schedule Timer"
        Me.ScheduleTimerLabel.Value = "Schedule Timer"
        '
        'ScheduleTimerCheckBox
        '
        Me.ScheduleTimerCheckBox.AutoSize = True
        Me.ScheduleTimerCheckBox.Location = New System.Drawing.Point(257, 100)
        Me.ScheduleTimerCheckBox.Name = "ScheduleTimerCheckBox"
        Me.ScheduleTimerCheckBox.Size = New System.Drawing.Size(66, 16)
        Me.ScheduleTimerCheckBox.TabIndex = 9
        Me.ScheduleTimerCheckBox.Text = "Connect"
        Me.ScheduleTimerCheckBox.UseVisualStyleBackColor = True
        '
        'ControllerSettingDialog
        '
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(594, 356)
        Me.Controls.Add(Me.ControllerStripContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ControllerSettingDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Central Remote Controller Settings"
        Me.ControllerStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ControllerStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ControllerStripContainer.ContentPanel.ResumeLayout(False)
        Me.ControllerStripContainer.ResumeLayout(False)
        Me.ControllerStripContainer.PerformLayout()
        Me.ConnectSystemGroupBox.ResumeLayout(False)
        CType(Me.ConnectSystemSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RemoteGroupBox.ResumeLayout(False)
        Me.RemoteGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControllerStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ControllerStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ConnectSystemGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RemoteGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents ConnectSystemSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents LantaliaLinkLineLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents NameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents RemoteLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents Line2RadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents Line1RadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents NameTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents RemoteComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents ScheduleTimerCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents ScheduleTimerLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel

End Class
