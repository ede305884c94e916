<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortcutSelectableFolderBrowserDialog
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
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShortcutSelectableFolderBrowserDialog))
        Me.FolderImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderTreeView = New System.Windows.Forms.TreeView
        Me.ButtonPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.MakeNewFolderButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.SelectablePanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.ButtonPanel.SuspendLayout()
        Me.SelectablePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FolderImageList
        '
        Me.FolderImageList.ImageStream = CType(resources.GetObject("FolderImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FolderImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.FolderImageList.Images.SetKeyName(0, "Drive")
        Me.FolderImageList.Images.SetKeyName(1, "ClosedFolder")
        Me.FolderImageList.Images.SetKeyName(2, "OpenedFolder")
        Me.FolderImageList.Images.SetKeyName(3, "Shortcut")
        '
        'FolderTreeView
        '
        Me.FolderTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FolderTreeView.HideSelection = False
        Me.FolderTreeView.ImageIndex = 0
        Me.FolderTreeView.ImageList = Me.FolderImageList
        Me.FolderTreeView.Location = New System.Drawing.Point(8, 8)
        Me.FolderTreeView.Name = "FolderTreeView"
        Me.FolderTreeView.SelectedImageIndex = 0
        Me.FolderTreeView.Size = New System.Drawing.Size(378, 304)
        Me.FolderTreeView.TabIndex = 1
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.CancelActionButton)
        Me.ButtonPanel.Controls.Add(Me.OKActionButton)
        Me.ButtonPanel.Controls.Add(Me.MakeNewFolderButton)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 320)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.Size = New System.Drawing.Size(394, 53)
        Me.ButtonPanel.TabIndex = 2
        '
        'CancelActionButton
        '
        Me.CancelActionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(285, 15)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(100, 23)
        Me.CancelActionButton.TabIndex = 4
        Me.CancelActionButton.Text = "キャンセル"
        Me.CancelActionButton.UseVisualStyleBackColor = True
        '
        'OKActionButton
        '
        Me.OKActionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKActionButton.Location = New System.Drawing.Point(179, 15)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(100, 23)
        Me.OKActionButton.TabIndex = 3
        Me.OKActionButton.Text = "OK"
        Me.OKActionButton.UseVisualStyleBackColor = True
        '
        'MakeNewFolderButton
        '
        Me.MakeNewFolderButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MakeNewFolderButton.Location = New System.Drawing.Point(10, 15)
        Me.MakeNewFolderButton.Name = "MakeNewFolderButton"
        Me.MakeNewFolderButton.Size = New System.Drawing.Size(147, 23)
        Me.MakeNewFolderButton.TabIndex = 0
        Me.MakeNewFolderButton.Text = "Make New Folder"
        Me.MakeNewFolderButton.UseVisualStyleBackColor = True
        '
        'SelectablePanel
        '
        Me.SelectablePanel.Controls.Add(Me.FolderTreeView)
        Me.SelectablePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectablePanel.Location = New System.Drawing.Point(0, 0)
        Me.SelectablePanel.Name = "SelectablePanel"
        Me.SelectablePanel.Padding = New System.Windows.Forms.Padding(8)
        Me.SelectablePanel.Size = New System.Drawing.Size(394, 320)
        Me.SelectablePanel.TabIndex = 3
        '
        'ShortcutSelectableFolderBrowserDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(394, 373)
        Me.Controls.Add(Me.SelectablePanel)
        Me.Controls.Add(Me.ButtonPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "ShortcutSelectableFolderBrowserDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ButtonPanel.ResumeLayout(False)
        Me.SelectablePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderImageList As System.Windows.Forms.ImageList
    Friend WithEvents FolderTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ButtonPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents MakeNewFolderButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents SelectablePanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OKActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
End Class
