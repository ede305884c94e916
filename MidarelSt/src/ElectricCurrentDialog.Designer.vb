<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElectricCurrentDialog
    Inherits BaseWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ElectricCurrentDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.OutdoorElectricCurrentGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutdoorElectricCurrentSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.OutdoorModelNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.BasicStatusBar1 = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.IndoorElectricCurrentGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.IndoorElectricCurrentSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.OutdoorElectricCurrentGroupBox.SuspendLayout()
        CType(Me.OutdoorElectricCurrentSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.IndoorElectricCurrentGroupBox.SuspendLayout()
        CType(Me.IndoorElectricCurrentSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OutdoorElectricCurrentGroupBox
        '
        Me.OutdoorElectricCurrentGroupBox.Controls.Add(Me.OutdoorElectricCurrentSheet)
        Me.OutdoorElectricCurrentGroupBox.Controls.Add(Me.OutdoorModelNameLabel)
        Me.OutdoorElectricCurrentGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.OutdoorElectricCurrentGroupBox.Name = "OutdoorElectricCurrentGroupBox"
        Me.OutdoorElectricCurrentGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.OutdoorElectricCurrentGroupBox.Size = New System.Drawing.Size(657, 142)
        Me.OutdoorElectricCurrentGroupBox.TabIndex = 0
        Me.OutdoorElectricCurrentGroupBox.TabStop = False
        Me.OutdoorElectricCurrentGroupBox.Text = "Outdoor unit"
        '
        'OutdoorElectricCurrentSheet
        '
        Me.OutdoorElectricCurrentSheet.AllowDragDropRange = False
        Me.OutdoorElectricCurrentSheet.AllowDropDown = False
        Me.OutdoorElectricCurrentSheet.Data = CType(resources.GetObject("OutdoorElectricCurrentSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorElectricCurrentSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorElectricCurrentSheet.Location = New System.Drawing.Point(7, 42)
        MessageManager1.Resource = Nothing
        Me.OutdoorElectricCurrentSheet.MessageManager = MessageManager1
        Me.OutdoorElectricCurrentSheet.Name = "OutdoorElectricCurrentSheet"
        Me.OutdoorElectricCurrentSheet.Size = New System.Drawing.Size(643, 93)
        Me.OutdoorElectricCurrentSheet.SortEnabled = False
        Me.OutdoorElectricCurrentSheet.SortKey = -1
        Me.OutdoorElectricCurrentSheet.SortKeyCompare = ColumnCompare1
        Me.OutdoorElectricCurrentSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.None
        Me.OutdoorElectricCurrentSheet.TabIndex = 1
        '
        'OutdoorModelNameLabel
        '
        Me.OutdoorModelNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomFormatter1.FormatPattern = ""
        Me.OutdoorModelNameLabel.CustomFormatter = CustomFormatter1
        Me.OutdoorModelNameLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutdoorModelNameLabel.Location = New System.Drawing.Point(7, 19)
        Me.OutdoorModelNameLabel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.OutdoorModelNameLabel.Name = "OutdoorModelNameLabel"
        Me.OutdoorModelNameLabel.Size = New System.Drawing.Size(643, 23)
        Me.OutdoorModelNameLabel.TabIndex = 0
        Me.OutdoorModelNameLabel.Text = "Outdoor model name"
        Me.OutdoorModelNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OutdoorModelNameLabel.Value = "Outdoor model name"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorElectricCurrentGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OutdoorElectricCurrentGroupBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(681, 352)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(681, 374)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'BasicStatusBar1
        '
        Me.BasicStatusBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.BasicStatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.BasicStatusBar1.Name = "BasicStatusBar1"
        Me.BasicStatusBar1.Size = New System.Drawing.Size(681, 22)
        Me.BasicStatusBar1.TabIndex = 0
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(252, 306)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 3
        Me.OKActionButton.Text = "OK"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(348, 306)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 4
        Me.CancelActionButton.Text = "Cancel"
        '
        'IndoorElectricCurrentGroupBox
        '
        Me.IndoorElectricCurrentGroupBox.Controls.Add(Me.IndoorElectricCurrentSheet)
        Me.IndoorElectricCurrentGroupBox.Location = New System.Drawing.Point(12, 169)
        Me.IndoorElectricCurrentGroupBox.Name = "IndoorElectricCurrentGroupBox"
        Me.IndoorElectricCurrentGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.IndoorElectricCurrentGroupBox.Size = New System.Drawing.Size(657, 119)
        Me.IndoorElectricCurrentGroupBox.TabIndex = 1
        Me.IndoorElectricCurrentGroupBox.TabStop = False
        Me.IndoorElectricCurrentGroupBox.Text = "Indoor units"
        '
        'IndoorElectricCurrentSheet
        '
        Me.IndoorElectricCurrentSheet.AllowDragDropRange = False
        Me.IndoorElectricCurrentSheet.AllowDropDown = False
        Me.IndoorElectricCurrentSheet.Data = CType(resources.GetObject("IndoorElectricCurrentSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorElectricCurrentSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorElectricCurrentSheet.Location = New System.Drawing.Point(7, 19)
        MessageManager2.Resource = Nothing
        Me.IndoorElectricCurrentSheet.MessageManager = MessageManager2
        Me.IndoorElectricCurrentSheet.Name = "IndoorElectricCurrentSheet"
        Me.IndoorElectricCurrentSheet.Size = New System.Drawing.Size(643, 93)
        Me.IndoorElectricCurrentSheet.SortEnabled = False
        Me.IndoorElectricCurrentSheet.SortKey = -1
        Me.IndoorElectricCurrentSheet.SortKeyCompare = ColumnCompare2
        Me.IndoorElectricCurrentSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.None
        Me.IndoorElectricCurrentSheet.TabIndex = 2
        '
        'ElectricCurrentDialog
        '
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(681, 374)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ElectricCurrentDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Electric current"
        Me.OutdoorElectricCurrentGroupBox.ResumeLayout(False)
        CType(Me.OutdoorElectricCurrentSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.IndoorElectricCurrentGroupBox.ResumeLayout(False)
        CType(Me.IndoorElectricCurrentSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OutdoorElectricCurrentGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OutdoorElectricCurrentSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents OutdoorModelNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents BasicStatusBar1 As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents IndoorElectricCurrentGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents IndoorElectricCurrentSheet As Midarel.St.UI.Forms.Control.SettingSheet


End Class
