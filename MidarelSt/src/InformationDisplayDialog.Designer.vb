<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InformationDisplayDialog
    Inherits Midarel.St.BaseWindow

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InformationDisplayDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusStrip = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.CheckSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusStrip)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CheckSheet)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(616, 261)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(616, 283)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusStrip
        '
        Me.MasterStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusStrip.Name = "MasterStatusStrip"
        Me.MasterStatusStrip.Size = New System.Drawing.Size(616, 22)
        Me.MasterStatusStrip.TabIndex = 0
        '
        'CheckSheet
        '
        Me.CheckSheet.AllowDragDropRange = False
        Me.CheckSheet.AllowDropDown = False
        Me.CheckSheet.Data = CType(resources.GetObject("CheckSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.CheckSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager1.Resource = Nothing
        Me.CheckSheet.MessageManager = MessageManager1
        Me.CheckSheet.Name = "CheckSheet"
        Me.CheckSheet.Size = New System.Drawing.Size(616, 261)
        Me.CheckSheet.SortEnabled = False
        Me.CheckSheet.SortKey = -1
        Me.CheckSheet.SortKeyCompare = ColumnCompare1
        Me.CheckSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.CheckSheet.TabIndex = 4
        '
        'InformationDisplayDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 283)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "InformationDisplayDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "系統情報"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusStrip As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents CheckSheet As Midarel.St.UI.Forms.Control.SettingSheet
End Class
