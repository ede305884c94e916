<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutdoorUnitDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutdoorUnitDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim DesignHeader1 As Midarel.St.UI.Forms.Control.Design.DesignHeader = New Midarel.St.UI.Forms.Control.Design.DesignHeader
        Me.DrawPictureBox = New System.Windows.Forms.PictureBox
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationMultiCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSubmittalDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MultiCopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.SubmittalDocumentToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RequiredToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.SpringToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.LinkToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.MasterSplitContainer = New System.Windows.Forms.SplitContainer
        Me.OutdoorUnitSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.UnitDesignDraw = New Midarel.St.UI.Forms.Control.Design.DesignDraw
        CType(Me.DrawPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MasterSplitContainer.Panel1.SuspendLayout()
        Me.MasterSplitContainer.Panel2.SuspendLayout()
        Me.MasterSplitContainer.SuspendLayout()
        CType(Me.OutdoorUnitSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DrawPictureBox
        '
        Me.DrawPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.DrawPictureBox.Name = "DrawPictureBox"
        Me.DrawPictureBox.Size = New System.Drawing.Size(36, 36)
        Me.DrawPictureBox.TabIndex = 37
        Me.DrawPictureBox.TabStop = False
        Me.DrawPictureBox.Visible = False
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(702, 26)
        Me.MasterMenuStrip.TabIndex = 38
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Close"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationCreateToolStripMenuItem, Me.OperationCopyToolStripMenuItem, Me.OperationMultiCopyToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationUpToolStripMenuItem, Me.OperationDownToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Outdoor Unit"
        '
        'OperationCopyToolStripMenuItem
        '
        Me.OperationCopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyToolStripMenuItem.Name = "OperationCopyToolStripMenuItem"
        Me.OperationCopyToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationCopyToolStripMenuItem.Text = "C&opy Outdoor Unit"
        '
        'OperationMultiCopyToolStripMenuItem
        '
        Me.OperationMultiCopyToolStripMenuItem.Image = My.Resources.Resources.MultiCopy16
        Me.OperationMultiCopyToolStripMenuItem.Name = "OperationMultiCopyToolStripMenuItem"
        Me.OperationMultiCopyToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationMultiCopyToolStripMenuItem.Text = "&Multi Copy Outdoor Unit"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(213, 6)
        '
        'OperationUpToolStripMenuItem
        '
        Me.OperationUpToolStripMenuItem.Image = My.Resources.Resources.MoveUpArrowBlack16
        Me.OperationUpToolStripMenuItem.Name = "OperationUpToolStripMenuItem"
        Me.OperationUpToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.OperationUpToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationUpToolStripMenuItem.Text = "&Up"
        '
        'OperationDownToolStripMenuItem
        '
        Me.OperationDownToolStripMenuItem.Image = My.Resources.Resources.MoveDownArrowBlack16
        Me.OperationDownToolStripMenuItem.Name = "OperationDownToolStripMenuItem"
        Me.OperationDownToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.OperationDownToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationDownToolStripMenuItem.Text = "&Down"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSubmittalDocumentToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolSubmittalDocumentToolStripMenuItem
        '
        Me.ToolSubmittalDocumentToolStripMenuItem.Image = My.Resources.Resources.WindowDialogInfo16
        Me.ToolSubmittalDocumentToolStripMenuItem.Name = "ToolSubmittalDocumentToolStripMenuItem"
        Me.ToolSubmittalDocumentToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ToolSubmittalDocumentToolStripMenuItem.Text = "&Submittal Document"
        '
        'ToolToolStripSeparator1
        '
        Me.ToolToolStripSeparator1.Name = "ToolToolStripSeparator1"
        Me.ToolToolStripSeparator1.Size = New System.Drawing.Size(194, 6)
        '
        'ToolDesignConditionToolStripMenuItem
        '
        Me.ToolDesignConditionToolStripMenuItem.Name = "ToolDesignConditionToolStripMenuItem"
        Me.ToolDesignConditionToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ToolDesignConditionToolStripMenuItem.Text = "&Design Condition"
        '
        'ToolSettingToolStripMenuItem
        '
        Me.ToolSettingToolStripMenuItem.Image = My.Resources.Resources.Settings16
        Me.ToolSettingToolStripMenuItem.Name = "ToolSettingToolStripMenuItem"
        Me.ToolSettingToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ToolSettingToolStripMenuItem.Text = "&Setting"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpContentsIndexToolStripMenuItem
        '
        Me.HelpContentsIndexToolStripMenuItem.Name = "HelpContentsIndexToolStripMenuItem"
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "&Contents Index"
        '
        'HelpToolStripSeparator1
        '
        Me.HelpToolStripSeparator1.Name = "HelpToolStripSeparator1"
        Me.HelpToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'HelpAboutToolStripMenuItem
        '
        Me.HelpAboutToolStripMenuItem.Name = "HelpAboutToolStripMenuItem"
        Me.HelpAboutToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpAboutToolStripMenuItem.Text = "&About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.CreateToolStripButton, Me.CopyToolStripButton, Me.MultiCopyToolStripButton, Me.ToolBarToolStripSeparator2, Me.UpToolStripButton, Me.DownToolStripButton, Me.ToolBarToolStripSeparator3, Me.SubmittalDocumentToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(191, 25)
        Me.MasterToolStrip.TabIndex = 39
        Me.MasterToolStrip.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "ToolStripButton1"
        '
        'ToolBarToolStripSeparator1
        '
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'CreateToolStripButton
        '
        Me.CreateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripButton.Image = My.Resources.Resources.New16
        Me.CreateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CreateToolStripButton.Name = "CreateToolStripButton"
        Me.CreateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CreateToolStripButton.Text = "ToolStripButton2"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = My.Resources.Resources.Copy16
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "ToolStripButton3"
        '
        'MultiCopyToolStripButton
        '
        Me.MultiCopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MultiCopyToolStripButton.Image = My.Resources.Resources.MultiCopy16
        Me.MultiCopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MultiCopyToolStripButton.Name = "MultiCopyToolStripButton"
        Me.MultiCopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.MultiCopyToolStripButton.Text = "ToolStripButton4"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'UpToolStripButton
        '
        Me.UpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UpToolStripButton.Image = My.Resources.Resources.MoveUpArrowBlack16
        Me.UpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpToolStripButton.Name = "UpToolStripButton"
        Me.UpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UpToolStripButton.Text = "ToolStripButton5"
        '
        'DownToolStripButton
        '
        Me.DownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownToolStripButton.Image = My.Resources.Resources.MoveDownArrowBlack16
        Me.DownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownToolStripButton.Name = "DownToolStripButton"
        Me.DownToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownToolStripButton.Text = "ToolStripButton6"
        '
        'ToolBarToolStripSeparator3
        '
        Me.ToolBarToolStripSeparator3.Name = "ToolBarToolStripSeparator3"
        Me.ToolBarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'SubmittalDocumentToolStripButton
        '
        Me.SubmittalDocumentToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SubmittalDocumentToolStripButton.Image = My.Resources.Resources.WindowDialogInfo16
        Me.SubmittalDocumentToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SubmittalDocumentToolStripButton.Name = "SubmittalDocumentToolStripButton"
        Me.SubmittalDocumentToolStripButton.Size = New System.Drawing.Size(23, 22)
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MasterSplitContainer)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(702, 449)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(702, 523)
        Me.ToolStripContainer1.TabIndex = 40
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RequiredToolStripStatusLabel, Me.SpringToolStripStatusLabel, Me.LinkToolStripStatusLabel})
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(702, 23)
        Me.MasterStatusBar.TabIndex = 1
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(0, 18)
        '
        'RequiredToolStripStatusLabel
        '
        Me.RequiredToolStripStatusLabel.Name = "RequiredToolStripStatusLabel"
        Me.RequiredToolStripStatusLabel.Size = New System.Drawing.Size(177, 18)
        Me.RequiredToolStripStatusLabel.Text = "(*) is compulsory input item."
        '
        'SpringToolStripStatusLabel
        '
        Me.SpringToolStripStatusLabel.Name = "SpringToolStripStatusLabel"
        Me.SpringToolStripStatusLabel.Size = New System.Drawing.Size(450, 18)
        Me.SpringToolStripStatusLabel.Spring = True
        '
        'LinkToolStripStatusLabel
        '
        Me.LinkToolStripStatusLabel.IsLink = True
        Me.LinkToolStripStatusLabel.Name = "LinkToolStripStatusLabel"
        Me.LinkToolStripStatusLabel.Size = New System.Drawing.Size(60, 18)
        Me.LinkToolStripStatusLabel.Text = "URL Link"
        '
        'MasterSplitContainer
        '
        Me.MasterSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MasterSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MasterSplitContainer.Name = "MasterSplitContainer"
        Me.MasterSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MasterSplitContainer.Panel1
        '
        Me.MasterSplitContainer.Panel1.Controls.Add(Me.OutdoorUnitSheet)
        '
        'MasterSplitContainer.Panel2
        '
        Me.MasterSplitContainer.Panel2.Controls.Add(Me.UnitDesignDraw)
        Me.MasterSplitContainer.Panel2.Controls.Add(Me.DrawPictureBox)
        Me.MasterSplitContainer.Size = New System.Drawing.Size(702, 449)
        Me.MasterSplitContainer.SplitterDistance = 312
        Me.MasterSplitContainer.TabIndex = 0
        '
        'OutdoorUnitSheet
        '
        Me.OutdoorUnitSheet.AllowDragDropRange = False
        Me.OutdoorUnitSheet.AllowDropDown = False
        Me.OutdoorUnitSheet.Data = CType(resources.GetObject("OutdoorUnitSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorUnitSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorUnitSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager1.Resource = Nothing
        Me.OutdoorUnitSheet.MessageManager = MessageManager1
        Me.OutdoorUnitSheet.Name = "OutdoorUnitSheet"
        Me.OutdoorUnitSheet.Size = New System.Drawing.Size(702, 312)
        Me.OutdoorUnitSheet.SortEnabled = False
        Me.OutdoorUnitSheet.SortKey = -1
        Me.OutdoorUnitSheet.SortKeyCompare = ColumnCompare1
        Me.OutdoorUnitSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Descending
        Me.OutdoorUnitSheet.TabIndex = 0
        '
        'UnitDesignDraw
        '
        Me.UnitDesignDraw.BorderColor = System.Drawing.SystemColors.Window
        DesignHeader1.Article = ""
        DesignHeader1.DesignID = ""
        DesignHeader1.DesignMemo = ""
        DesignHeader1.DesignSize = ""
        DesignHeader1.FileID = "VALRIVIA"
        DesignHeader1.LabelHeight = 2.0!
        DesignHeader1.LabelWidth = 2.0!
        DesignHeader1.PaperHeight = 0.0!
        DesignHeader1.PaperWidth = 0.0!
        DesignHeader1.SpaceBottom = 0.0!
        DesignHeader1.SpaceLeft = 0.0!
        DesignHeader1.SpaceLeftMargin = 0.0!
        DesignHeader1.SpaceRight = 0.0!
        DesignHeader1.SpaceTop = 0.0!
        DesignHeader1.SpaceTopMargin = 0.0!
        DesignHeader1.Version = "100"
        Me.UnitDesignDraw.DesignHeader = DesignHeader1
        Me.UnitDesignDraw.DesignHeight = 384.0!
        Me.UnitDesignDraw.DesignWidth = 384.0!
        Me.UnitDesignDraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitDesignDraw.DxfScale = 1.0!
        Me.UnitDesignDraw.EditMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.EditModes.DesignMode
        Me.UnitDesignDraw.EventMask = Midarel.St.UI.Forms.Control.Design.DesignDraw.EventMasks.All
        Me.UnitDesignDraw.GridColor = System.Drawing.Color.Black
        Me.UnitDesignDraw.GridHeight = 20
        Me.UnitDesignDraw.GridShow = False
        Me.UnitDesignDraw.GridStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.GridStyles.DotGrid
        Me.UnitDesignDraw.GridWidth = 20
        Me.UnitDesignDraw.Location = New System.Drawing.Point(0, 0)
        Me.UnitDesignDraw.Name = "UnitDesignDraw"
        Me.UnitDesignDraw.ObjectAngle = 0.0!
        Me.UnitDesignDraw.ObjectBackColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectBackStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectBackStyles.Transparent
        Me.UnitDesignDraw.ObjectBottom = 0
        Me.UnitDesignDraw.ObjectCurrent = 0
        Me.UnitDesignDraw.ObjectDirection = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectDirections.Angle
        Me.UnitDesignDraw.ObjectFillColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectFillStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectFillStyles.Transparent
        Me.UnitDesignDraw.ObjectFontBold = False
        Me.UnitDesignDraw.ObjectFontItalic = False
        Me.UnitDesignDraw.ObjectFontName = Nothing
        Me.UnitDesignDraw.ObjectFontSize = 0.0!
        Me.UnitDesignDraw.ObjectFontUnderline = False
        Me.UnitDesignDraw.ObjectHAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left
        Me.UnitDesignDraw.ObjectHotSpot = False
        Me.UnitDesignDraw.ObjectLeft = 0
        Me.UnitDesignDraw.ObjectLineColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectLineStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectLineStyles.Transparent
        Me.UnitDesignDraw.ObjectLineWidth = 0.0!
        Me.UnitDesignDraw.ObjectLocked = False
        Me.UnitDesignDraw.ObjectName = Nothing
        Me.UnitDesignDraw.ObjectRight = 0
        Me.UnitDesignDraw.ObjectState = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectStatus.Unselected
        Me.UnitDesignDraw.ObjectText = Nothing
        Me.UnitDesignDraw.ObjectTextColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectTop = 0
        Me.UnitDesignDraw.ObjectType = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectTypes.Null
        Me.UnitDesignDraw.ObjectVAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectVAlignments.Top
        Me.UnitDesignDraw.ObjectVisible = False
        Me.UnitDesignDraw.PictureOptions = 128
        Me.UnitDesignDraw.PicXOfs = 0.0!
        Me.UnitDesignDraw.PicXSize = 384.0!
        Me.UnitDesignDraw.PicYOfs = 0.0!
        Me.UnitDesignDraw.PicYSize = 384.0!
        Me.UnitDesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixel
        Me.UnitDesignDraw.ShortcutMenu = False
        Me.UnitDesignDraw.Size = New System.Drawing.Size(702, 133)
        Me.UnitDesignDraw.TabIndex = 19
        Me.UnitDesignDraw.UseHandTool = False
        Me.UnitDesignDraw.Zoom = 1.0!
        Me.UnitDesignDraw.ZoomMax = 2.0!
        Me.UnitDesignDraw.ZoomMin = 0.1!
        '
        'OutdoorUnitDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(702, 523)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.Name = "OutdoorUnitDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Outdoor Unit Infomation"
        CType(Me.DrawPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.MasterSplitContainer.Panel1.ResumeLayout(False)
        Me.MasterSplitContainer.Panel2.ResumeLayout(False)
        Me.MasterSplitContainer.ResumeLayout(False)
        CType(Me.OutdoorUnitSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UnitDesignDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
    Friend WithEvents DrawPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OutdoorUnitSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationMultiCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MultiCopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RequiredToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SpringToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LinkToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolSubmittalDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolBarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmittalDocumentToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
