<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IndoorListWindow
    Inherits Midarel.St.WizardWindow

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IndoorListWindow))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.IndoorUnitSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationMultiCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationUndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationRedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripButton()
        Me.NextToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.NextUnitConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextUnitConnectionDrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextCentralControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextPrintSysmteCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EditToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MultiCopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        CType(Me.IndoorUnitSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorUnitSheet)
        Me.ToolStripContainer1.ContentPanel.Padding = New System.Windows.Forms.Padding(6)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(784, 489)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(784, 562)
        Me.ToolStripContainer1.TabIndex = 0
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(784, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'RunModeToolStripLabel
        '
        Me.RunModeToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RunModeToolStripLabel.Name = "RunModeToolStripLabel"
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, 20)
        Me.RunModeToolStripLabel.Tag = "RunMode"
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'IndoorUnitSheet
        '
        Me.IndoorUnitSheet.AllowDragDropRange = False
        Me.IndoorUnitSheet.AllowDropDown = False
        Me.IndoorUnitSheet.Data = CType(resources.GetObject("IndoorUnitSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorUnitSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorUnitSheet.Location = New System.Drawing.Point(6, 6)
        MessageManager1.Resource = Nothing
        Me.IndoorUnitSheet.MessageManager = MessageManager1
        Me.IndoorUnitSheet.Name = "IndoorUnitSheet"
        Me.IndoorUnitSheet.Size = New System.Drawing.Size(772, 477)
        Me.IndoorUnitSheet.SortEnabled = False
        Me.IndoorUnitSheet.SortKey = 0
        Me.IndoorUnitSheet.SortKeyCompare = ColumnCompare1
        Me.IndoorUnitSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.IndoorUnitSheet.TabIndex = 0
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(784, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileSaveToolStripMenuItem.MergeIndex = 0
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileToolStripSeparator1.MergeIndex = 1
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationCreateToolStripMenuItem, Me.OperationEditToolStripMenuItem, Me.OperationCopyToolStripMenuItem, Me.OperationMultiCopyToolStripMenuItem, Me.OperationDeleteToolStripMenuItem, Me.OperationToolStripSeparator2, Me.OperationUpToolStripMenuItem, Me.OperationDownToolStripMenuItem, Me.OperationToolStripSeparator3, Me.OperationUndoToolStripMenuItem, Me.OperationRedoToolStripMenuItem})
        Me.OperationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationBackToolStripMenuItem
        '
        Me.OperationBackToolStripMenuItem.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.OperationBackToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationBackToolStripMenuItem.Name = "OperationBackToolStripMenuItem"
        Me.OperationBackToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Indoor Unit"
        '
        'OperationEditToolStripMenuItem
        '
        Me.OperationEditToolStripMenuItem.Image = My.Resources.Resources.Edit16
        Me.OperationEditToolStripMenuItem.Name = "OperationEditToolStripMenuItem"
        Me.OperationEditToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationEditToolStripMenuItem.Text = "&Edit Indoor Unit"
        '
        'OperationCopyToolStripMenuItem
        '
        Me.OperationCopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyToolStripMenuItem.Name = "OperationCopyToolStripMenuItem"
        Me.OperationCopyToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationCopyToolStripMenuItem.Text = "C&opy Indoor Unit"
        '
        'OperationMultiCopyToolStripMenuItem
        '
        Me.OperationMultiCopyToolStripMenuItem.Image = My.Resources.Resources.MultiCopy16
        Me.OperationMultiCopyToolStripMenuItem.Name = "OperationMultiCopyToolStripMenuItem"
        Me.OperationMultiCopyToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationMultiCopyToolStripMenuItem.Text = "&Multi Copy Indoor Unit"
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "&Delete Indoor Unit"
        '
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'OperationUpToolStripMenuItem
        '
        Me.OperationUpToolStripMenuItem.Image = My.Resources.Resources.MoveUpArrowBlack16
        Me.OperationUpToolStripMenuItem.Name = "OperationUpToolStripMenuItem"
        Me.OperationUpToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.OperationUpToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationUpToolStripMenuItem.Text = "&Up"
        '
        'OperationDownToolStripMenuItem
        '
        Me.OperationDownToolStripMenuItem.Image = My.Resources.Resources.MoveDownArrowBlack16
        Me.OperationDownToolStripMenuItem.Name = "OperationDownToolStripMenuItem"
        Me.OperationDownToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.OperationDownToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationDownToolStripMenuItem.Text = "&Down"
        '
        'OperationToolStripSeparator3
        '
        Me.OperationToolStripSeparator3.Name = "OperationToolStripSeparator3"
        Me.OperationToolStripSeparator3.Size = New System.Drawing.Size(204, 6)
        '
        'OperationUndoToolStripMenuItem
        '
        Me.OperationUndoToolStripMenuItem.Image = My.Resources.Resources.Undo16
        Me.OperationUndoToolStripMenuItem.Name = "OperationUndoToolStripMenuItem"
        Me.OperationUndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.OperationUndoToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationUndoToolStripMenuItem.Text = "&Undo"
        '
        'OperationRedoToolStripMenuItem
        '
        Me.OperationRedoToolStripMenuItem.Image = My.Resources.Resources.Redo16
        Me.OperationRedoToolStripMenuItem.Name = "OperationRedoToolStripMenuItem"
        Me.OperationRedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.OperationRedoToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationRedoToolStripMenuItem.Text = "&Redo"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolDesignConditionToolStripMenuItem
        '
        Me.ToolDesignConditionToolStripMenuItem.Name = "ToolDesignConditionToolStripMenuItem"
        Me.ToolDesignConditionToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolDesignConditionToolStripMenuItem.Text = "&Design Condition"
        '
        'ToolSettingToolStripMenuItem
        '
        Me.ToolSettingToolStripMenuItem.Image = My.Resources.Resources.Settings16
        Me.ToolSettingToolStripMenuItem.Name = "ToolSettingToolStripMenuItem"
        Me.ToolSettingToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolSettingToolStripMenuItem.Text = "&Setting"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolbarToolStripSeparator1, Me.BackToolStripSplitButton, Me.NextToolStripSplitButton, Me.ToolbarToolStripSeparator2, Me.CreateToolStripButton, Me.EditToolStripButton, Me.CopyToolStripButton, Me.MultiCopyToolStripButton, Me.ToolbarToolStripSeparator3, Me.DeleteToolStripButton, Me.ToolbarToolStripSeparator4, Me.UpToolStripButton, Me.DownToolStripButton, Me.ToolbarToolStripSeparator5, Me.UndoToolStripButton, Me.RedoToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(327, 25)
        Me.MasterToolStrip.TabIndex = 1
        Me.MasterToolStrip.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'ToolbarToolStripSeparator1
        '
        Me.ToolbarToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ToolbarToolStripSeparator1.Name = "ToolbarToolStripSeparator1"
        Me.ToolbarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BackToolStripSplitButton
        '
        Me.BackToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(23, 22)
        Me.BackToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'NextToolStripSplitButton
        '
        Me.NextToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NextUnitConnectionToolStripMenuItem, Me.NextUnitConnectionDrawToolStripMenuItem, Me.NextCentralControllerToolStripMenuItem, Me.NextPrintSysmteCheckToolStripMenuItem})
        Me.NextToolStripSplitButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.NextToolStripSplitButton.Name = "NextToolStripSplitButton"
        Me.NextToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.NextToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'NextUnitConnectionToolStripMenuItem
        '
        Me.NextUnitConnectionToolStripMenuItem.CheckOnClick = True
        Me.NextUnitConnectionToolStripMenuItem.Name = "NextUnitConnectionToolStripMenuItem"
        Me.NextUnitConnectionToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.NextUnitConnectionToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Connection && Infomation"
        '
        'NextUnitConnectionDrawToolStripMenuItem
        '
        Me.NextUnitConnectionDrawToolStripMenuItem.CheckOnClick = True
        Me.NextUnitConnectionDrawToolStripMenuItem.Name = "NextUnitConnectionDrawToolStripMenuItem"
        Me.NextUnitConnectionDrawToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.NextUnitConnectionDrawToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Piping Connection && Infomation"
        '
        'NextCentralControllerToolStripMenuItem
        '
        Me.NextCentralControllerToolStripMenuItem.CheckOnClick = True
        Me.NextCentralControllerToolStripMenuItem.Name = "NextCentralControllerToolStripMenuItem"
        Me.NextCentralControllerToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.NextCentralControllerToolStripMenuItem.Text = "Central Controller / BMS System Setting"
        '
        'NextPrintSysmteCheckToolStripMenuItem
        '
        Me.NextPrintSysmteCheckToolStripMenuItem.CheckOnClick = True
        Me.NextPrintSysmteCheckToolStripMenuItem.Name = "NextPrintSysmteCheckToolStripMenuItem"
        Me.NextPrintSysmteCheckToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.NextPrintSysmteCheckToolStripMenuItem.Text = "Print / Sysmte Check"
        '
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'CreateToolStripButton
        '
        Me.CreateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripButton.Image = My.Resources.Resources.New16
        Me.CreateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CreateToolStripButton.Name = "CreateToolStripButton"
        Me.CreateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CreateToolStripButton.Text = "ToolStripButton3"
        '
        'EditToolStripButton
        '
        Me.EditToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditToolStripButton.Image = My.Resources.Resources.Edit16
        Me.EditToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditToolStripButton.Name = "EditToolStripButton"
        Me.EditToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.EditToolStripButton.Text = "ToolStripButton4"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = My.Resources.Resources.Copy16
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "ToolStripButton5"
        '
        'MultiCopyToolStripButton
        '
        Me.MultiCopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MultiCopyToolStripButton.Image = My.Resources.Resources.MultiCopy16
        Me.MultiCopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MultiCopyToolStripButton.Name = "MultiCopyToolStripButton"
        Me.MultiCopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.MultiCopyToolStripButton.Text = "ToolStripButton6"
        '
        'ToolbarToolStripSeparator3
        '
        Me.ToolbarToolStripSeparator3.Name = "ToolbarToolStripSeparator3"
        Me.ToolbarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "ToolStripButton7"
        '
        'ToolbarToolStripSeparator4
        '
        Me.ToolbarToolStripSeparator4.Name = "ToolbarToolStripSeparator4"
        Me.ToolbarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'UpToolStripButton
        '
        Me.UpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UpToolStripButton.Image = My.Resources.Resources.MoveUpArrowBlack16
        Me.UpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpToolStripButton.Name = "UpToolStripButton"
        Me.UpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UpToolStripButton.Text = "ToolStripButton8"
        '
        'DownToolStripButton
        '
        Me.DownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownToolStripButton.Image = My.Resources.Resources.MoveDownArrowBlack16
        Me.DownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownToolStripButton.Name = "DownToolStripButton"
        Me.DownToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownToolStripButton.Text = "ToolStripButton9"
        '
        'ToolbarToolStripSeparator5
        '
        Me.ToolbarToolStripSeparator5.Name = "ToolbarToolStripSeparator5"
        Me.ToolbarToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = My.Resources.Resources.Undo16
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        Me.UndoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UndoToolStripButton.Text = "Undo"
        '
        'RedoToolStripButton
        '
        Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoToolStripButton.Image = My.Resources.Resources.Redo16
        Me.RedoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RedoToolStripButton.Name = "RedoToolStripButton"
        Me.RedoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RedoToolStripButton.Text = "Redo"
        '
        'IndoorListWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MainStatusStrip = Me.MasterStatusBar
        Me.MainToolStrip = Me.MasterToolStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "IndoorListWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indoor Unit List"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        CType(Me.IndoorUnitSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MasterMenuStrip As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents OperationCreateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationEditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationCopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationMultiCopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationDeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents OperationUpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationDownToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpAboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MasterToolStrip As ToolStrip
    Friend WithEvents ToolbarToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents CreateToolStripButton As ToolStripButton
    Friend WithEvents EditToolStripButton As ToolStripButton
    Friend WithEvents CopyToolStripButton As ToolStripButton
    Friend WithEvents MultiCopyToolStripButton As ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents UpToolStripButton As ToolStripButton
    Friend WithEvents DownToolStripButton As ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents IndoorUnitSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents HelpToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolSettingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MessageToolStripStatusLabel As ToolStripStatusLabel
    Friend WithEvents FileSaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SaveToolStripButton As ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents NextToolStripSplitButton As ToolStripSplitButton
    Friend WithEvents NextUnitConnectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NextUnitConnectionDrawToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NextCentralControllerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NextPrintSysmteCheckToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents OperationUndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OperationRedoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoToolStripButton As ToolStripButton
    Friend WithEvents RedoToolStripButton As ToolStripButton
    Friend WithEvents BackToolStripSplitButton As ToolStripButton
    Friend WithEvents RunModeToolStripLabel As ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As ToolStripMenuItem
End Class
