<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionalSelectDialog
    Inherits Midarel.St.BaseWindow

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionalSelectDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.OptionalListSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.ModelNameGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.ModelNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        CType(Me.OptionalListSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ModelNameGroupBox.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OptionalListSheet
        '
        Me.OptionalListSheet.AllowDragDropRange = False
        Me.OptionalListSheet.AllowDropDown = False
        Me.OptionalListSheet.Data = CType(resources.GetObject("OptionalListSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OptionalListSheet.Location = New System.Drawing.Point(12, 78)
        MessageManager1.Resource = Nothing
        Me.OptionalListSheet.MessageManager = MessageManager1
        Me.OptionalListSheet.Name = "OptionalListSheet"
        Me.OptionalListSheet.Size = New System.Drawing.Size(580, 249)
        Me.OptionalListSheet.SortEnabled = False
        Me.OptionalListSheet.SortKey = -1
        ColumnCompare1.Convert = Nothing
        ColumnCompare1.Revers = False
        Me.OptionalListSheet.SortKeyCompare = ColumnCompare1
        Me.OptionalListSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Descending
        Me.OptionalListSheet.TabIndex = 1
        '
        'ModelNameGroupBox
        '
        Me.ModelNameGroupBox.Controls.Add(Me.ModelNameLabel)
        Me.ModelNameGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.ModelNameGroupBox.Name = "ModelNameGroupBox"
        Me.ModelNameGroupBox.Padding = New System.Windows.Forms.Padding(12)
        Me.ModelNameGroupBox.Size = New System.Drawing.Size(460, 51)
        Me.ModelNameGroupBox.TabIndex = 4
        Me.ModelNameGroupBox.TabStop = False
        Me.ModelNameGroupBox.Text = "Model Name"
        '
        'ModelNameLabel
        '
        Me.ModelNameLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.ModelNameLabel.CustomFormatter = CustomFormatter1
        Me.ModelNameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModelNameLabel.Location = New System.Drawing.Point(12, 24)
        Me.ModelNameLabel.Name = "ModelNameLabel"
        Me.ModelNameLabel.Size = New System.Drawing.Size(116, 12)
        Me.ModelNameLabel.TabIndex = 1
        Me.ModelNameLabel.Text = "Selected Model Name"
        Me.ModelNameLabel.Value = "Selected Model Name"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(309, 342)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelActionButton.TabIndex = 6
        Me.CancelActionButton.Text = "Cancel"
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(213, 342)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 5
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ModelNameGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OptionalListSheet)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(604, 390)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(604, 412)
        Me.ToolStripContainer1.TabIndex = 7
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(604, 22)
        Me.MasterStatusBar.SizingGrip = False
        Me.MasterStatusBar.TabIndex = 1
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'OptionalSelectDialog
        '
        Me.AcceptButton = Me.OKActionButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(604, 412)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionalSelectDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OptionalSelectDialog"
        CType(Me.OptionalListSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ModelNameGroupBox.ResumeLayout(False)
        Me.ModelNameGroupBox.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OptionalListSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ModelNameGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents ModelNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
End Class
