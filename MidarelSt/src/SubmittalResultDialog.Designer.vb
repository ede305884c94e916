<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubmittalResultDialog
    Inherits BaseWindow

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubmittalResultDialog))
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.SuccessesSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.SuccessesGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.FailuresGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.FailuresSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        CType(Me.SuccessesSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuccessesGroupBox.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.FailuresGroupBox.SuspendLayout()
        CType(Me.FailuresSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SuccessesSheet
        '
        Me.SuccessesSheet.AllowDragDropRange = False
        Me.SuccessesSheet.AllowDropDown = False
        Me.SuccessesSheet.Data = CType(resources.GetObject("SuccessesSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SuccessesSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuccessesSheet.Location = New System.Drawing.Point(12, 24)
        MessageManager2.Resource = Nothing
        Me.SuccessesSheet.MessageManager = MessageManager2
        Me.SuccessesSheet.Name = "SuccessesSheet"
        Me.SuccessesSheet.Size = New System.Drawing.Size(556, 117)
        Me.SuccessesSheet.SortEnabled = False
        Me.SuccessesSheet.SortKey = -1
        Me.SuccessesSheet.SortKeyCompare = ColumnCompare2
        Me.SuccessesSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SuccessesSheet.TabIndex = 2
        '
        'SuccessesGroupBox
        '
        Me.SuccessesGroupBox.Controls.Add(Me.SuccessesSheet)
        Me.SuccessesGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.SuccessesGroupBox.Name = "SuccessesGroupBox"
        Me.SuccessesGroupBox.Padding = New System.Windows.Forms.Padding(12)
        Me.SuccessesGroupBox.Size = New System.Drawing.Size(580, 153)
        Me.SuccessesGroupBox.TabIndex = 5
        Me.SuccessesGroupBox.TabStop = False
        Me.SuccessesGroupBox.Text = "Success"
        '
        'OKActionButton
        '
        Me.OKActionButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKActionButton.Location = New System.Drawing.Point(264, 342)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 32)
        Me.OKActionButton.TabIndex = 6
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FailuresGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SuccessesGroupBox)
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
        Me.MasterStatusBar.TabIndex = 2
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'FailuresGroupBox
        '
        Me.FailuresGroupBox.Controls.Add(Me.FailuresSheet)
        Me.FailuresGroupBox.Location = New System.Drawing.Point(12, 171)
        Me.FailuresGroupBox.Name = "FailuresGroupBox"
        Me.FailuresGroupBox.Padding = New System.Windows.Forms.Padding(12)
        Me.FailuresGroupBox.Size = New System.Drawing.Size(580, 153)
        Me.FailuresGroupBox.TabIndex = 5
        Me.FailuresGroupBox.TabStop = False
        Me.FailuresGroupBox.Text = "Failure"
        '
        'FailuresSheet
        '
        Me.FailuresSheet.AllowDragDropRange = False
        Me.FailuresSheet.AllowDropDown = False
        Me.FailuresSheet.Data = CType(resources.GetObject("FailuresSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.FailuresSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FailuresSheet.Location = New System.Drawing.Point(12, 24)
        MessageManager3.Resource = Nothing
        Me.FailuresSheet.MessageManager = MessageManager3
        Me.FailuresSheet.Name = "FailuresSheet"
        Me.FailuresSheet.Size = New System.Drawing.Size(556, 117)
        Me.FailuresSheet.SortEnabled = False
        Me.FailuresSheet.SortKey = -1
        Me.FailuresSheet.SortKeyCompare = ColumnCompare3
        Me.FailuresSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.FailuresSheet.TabIndex = 2
        '
        'SubmittalResultDialog
        '
        Me.AcceptButton = Me.OKActionButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(604, 412)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubmittalResultDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SubmittalResultDialog"
        CType(Me.SuccessesSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuccessesGroupBox.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.FailuresGroupBox.ResumeLayout(False)
        CType(Me.FailuresSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SuccessesSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SuccessesGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents FailuresGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents FailuresSheet As Midarel.St.UI.Forms.Control.SettingSheet
End Class
