Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitChangeDialog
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
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitChangeDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.BasicStatusBar1 = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MessageLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.ChangeListSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.BasicStatusBar1.SuspendLayout()
        CType(Me.ChangeListSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MessageLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ChangeListSheet)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(514, 299)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(514, 321)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'BasicStatusBar1
        '
        Me.BasicStatusBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.BasicStatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel})
        Me.BasicStatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.BasicStatusBar1.Name = "BasicStatusBar1"
        Me.BasicStatusBar1.Size = New System.Drawing.Size(514, 22)
        Me.BasicStatusBar1.TabIndex = 0
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'MessageLabel
        '
        CustomFormatter1.FormatPattern = ""
        Me.MessageLabel.CustomFormatter = CustomFormatter1
        Me.MessageLabel.Location = New System.Drawing.Point(12, 214)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(490, 46)
        Me.MessageLabel.TabIndex = 11
        Me.MessageLabel.Text = "×の判定は、機種選定ができませんでした。機種選定の見直しを行ってください。"
        Me.MessageLabel.Value = "×の判定は、機種選定ができませんでした。機種選定の見直しを行ってください。"
        '
        'OKActionButton
        '
        Me.OKActionButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKActionButton.Location = New System.Drawing.Point(215, 268)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(80, 24)
        Me.OKActionButton.TabIndex = 10
        Me.OKActionButton.Text = "OK"
        '
        'ChangeListSheet
        '
        Me.ChangeListSheet.AllowDragDropRange = False
        Me.ChangeListSheet.AllowDropDown = False
        Me.ChangeListSheet.Data = CType(resources.GetObject("ChangeListSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ChangeListSheet.Location = New System.Drawing.Point(12, 12)
        MessageManager1.Resource = Nothing
        Me.ChangeListSheet.MessageManager = MessageManager1
        Me.ChangeListSheet.Name = "ChangeListSheet"
        Me.ChangeListSheet.Size = New System.Drawing.Size(490, 191)
        Me.ChangeListSheet.SortEnabled = True
        Me.ChangeListSheet.SortKey = -1
        ColumnCompare1.Resource = Nothing
        Me.ChangeListSheet.SortKeyCompare = ColumnCompare1
        Me.ChangeListSheet.SortKeyOrder = CType(1, GrapeCity.Win.ElTabelle.SortOrder)
        Me.ChangeListSheet.TabIndex = 2
        '
        'UnitChangeDialog
        '
        Me.ClientSize = New System.Drawing.Size(514, 321)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitChangeDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "機器変更内容"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.BasicStatusBar1.ResumeLayout(False)
        Me.BasicStatusBar1.PerformLayout()
        CType(Me.ChangeListSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ChangeListSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents MessageLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents BasicStatusBar1 As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
