<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintAndCheckWindow
    Inherits WizardWindow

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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintAndCheckWindow))
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim MessageManager4 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.MasterSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.RelayGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox()
        Me.RelaySheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.CheckGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox()
        Me.CheckSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilePrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilePrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilePrintSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolPriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutSelectionToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.BackCentralControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackUnitConnectionDrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackUnitConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackIndoorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintSettingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OutputToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DrawingSettingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MasterSplitContainer.Panel1.SuspendLayout()
        Me.MasterSplitContainer.Panel2.SuspendLayout()
        Me.MasterSplitContainer.SuspendLayout()
        Me.RelayGroupBox.SuspendLayout()
        CType(Me.RelaySheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CheckGroupBox.SuspendLayout()
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MasterSplitContainer)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 498)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 571)
        Me.ToolStripContainer1.TabIndex = 17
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
        Me.MasterStatusBar.Size = New System.Drawing.Size(792, 22)
        Me.MasterStatusBar.TabIndex = 1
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
        'MasterSplitContainer
        '
        Me.MasterSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MasterSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MasterSplitContainer.Name = "MasterSplitContainer"
        Me.MasterSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MasterSplitContainer.Panel1
        '
        Me.MasterSplitContainer.Panel1.Controls.Add(Me.RelayGroupBox)
        Me.MasterSplitContainer.Panel1.Padding = New System.Windows.Forms.Padding(3)
        '
        'MasterSplitContainer.Panel2
        '
        Me.MasterSplitContainer.Panel2.Controls.Add(Me.CheckGroupBox)
        Me.MasterSplitContainer.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.MasterSplitContainer.Size = New System.Drawing.Size(792, 498)
        Me.MasterSplitContainer.SplitterDistance = 107
        Me.MasterSplitContainer.TabIndex = 19
        '
        'RelayGroupBox
        '
        Me.RelayGroupBox.Controls.Add(Me.RelaySheet)
        Me.RelayGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RelayGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.RelayGroupBox.Name = "RelayGroupBox"
        Me.RelayGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.RelayGroupBox.Size = New System.Drawing.Size(786, 101)
        Me.RelayGroupBox.TabIndex = 17
        Me.RelayGroupBox.TabStop = False
        Me.RelayGroupBox.Text = "系統一覧"
        '
        'RelaySheet
        '
        Me.RelaySheet.AllowDragDropRange = False
        Me.RelaySheet.AllowDropDown = False
        Me.RelaySheet.Data = CType(resources.GetObject("RelaySheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.RelaySheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RelaySheet.Location = New System.Drawing.Point(6, 18)
        MessageManager3.Resource = Nothing
        Me.RelaySheet.MessageManager = MessageManager3
        Me.RelaySheet.Name = "RelaySheet"
        Me.RelaySheet.Size = New System.Drawing.Size(774, 77)
        Me.RelaySheet.SortEnabled = True
        Me.RelaySheet.SortKey = -1
        Me.RelaySheet.SortKeyCompare = ColumnCompare3
        Me.RelaySheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.RelaySheet.TabIndex = 4
        '
        'CheckGroupBox
        '
        Me.CheckGroupBox.Controls.Add(Me.CheckSheet)
        Me.CheckGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.CheckGroupBox.Name = "CheckGroupBox"
        Me.CheckGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.CheckGroupBox.Size = New System.Drawing.Size(786, 381)
        Me.CheckGroupBox.TabIndex = 18
        Me.CheckGroupBox.TabStop = False
        Me.CheckGroupBox.Text = "チェック内容・結果"
        '
        'CheckSheet
        '
        Me.CheckSheet.AllowDragDropRange = False
        Me.CheckSheet.AllowDropDown = False
        Me.CheckSheet.Data = CType(resources.GetObject("CheckSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.CheckSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckSheet.Location = New System.Drawing.Point(6, 18)
        MessageManager4.Resource = Nothing
        Me.CheckSheet.MessageManager = MessageManager4
        Me.CheckSheet.Name = "CheckSheet"
        Me.CheckSheet.Size = New System.Drawing.Size(774, 357)
        Me.CheckSheet.SortEnabled = False
        Me.CheckSheet.SortKey = -1
        Me.CheckSheet.SortKeyCompare = ColumnCompare4
        Me.CheckSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.CheckSheet.TabIndex = 3
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(792, 26)
        Me.MasterMenuStrip.TabIndex = 1
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FilePrintToolStripMenuItem, Me.FilePrintPreviewToolStripMenuItem, Me.FilePrintSettingToolStripMenuItem, Me.FileToolStripSeparator2, Me.FileExitToolStripMenuItem})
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
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FileSaveToolStripMenuItem.Text = "&Save"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileToolStripSeparator1.MergeIndex = 1
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'FilePrintToolStripMenuItem
        '
        Me.FilePrintToolStripMenuItem.Image = My.Resources.Resources.Printer16
        Me.FilePrintToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FilePrintToolStripMenuItem.MergeIndex = 2
        Me.FilePrintToolStripMenuItem.Name = "FilePrintToolStripMenuItem"
        Me.FilePrintToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintToolStripMenuItem.Text = "印刷(P)"
        '
        'FilePrintPreviewToolStripMenuItem
        '
        Me.FilePrintPreviewToolStripMenuItem.Image = My.Resources.Resources.Print_Preview16
        Me.FilePrintPreviewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FilePrintPreviewToolStripMenuItem.MergeIndex = 3
        Me.FilePrintPreviewToolStripMenuItem.Name = "FilePrintPreviewToolStripMenuItem"
        Me.FilePrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintPreviewToolStripMenuItem.Text = "印刷プレビュー(&V)"
        '
        'FilePrintSettingToolStripMenuItem
        '
        Me.FilePrintSettingToolStripMenuItem.Image = My.Resources.Resources.Printer_Information16
        Me.FilePrintSettingToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FilePrintSettingToolStripMenuItem.MergeIndex = 4
        Me.FilePrintSettingToolStripMenuItem.Name = "FilePrintSettingToolStripMenuItem"
        Me.FilePrintSettingToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintSettingToolStripMenuItem.Text = "印刷設定"
        '
        'FileToolStripSeparator2
        '
        Me.FileToolStripSeparator2.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileToolStripSeparator2.MergeIndex = 5
        Me.FileToolStripSeparator2.Name = "FileToolStripSeparator2"
        Me.FileToolStripSeparator2.Size = New System.Drawing.Size(175, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FileExitToolStripMenuItem.Text = "&Close"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationOutputToolStripMenuItem})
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
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Enabled = False
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(165, 6)
        '
        'OperationOutputToolStripMenuItem
        '
        Me.OperationOutputToolStripMenuItem.Image = My.Resources.Resources.Download16
        Me.OperationOutputToolStripMenuItem.Name = "OperationOutputToolStripMenuItem"
        Me.OperationOutputToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationOutputToolStripMenuItem.Text = "&Output"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolPriceListToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolPriceListToolStripMenuItem
        '
        Me.ToolPriceListToolStripMenuItem.Image = My.Resources.Resources.ReportWithNumbers16
        Me.ToolPriceListToolStripMenuItem.Name = "ToolPriceListToolStripMenuItem"
        Me.ToolPriceListToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolPriceListToolStripMenuItem.Text = "&Price List"
        '
        'ToolToolStripSeparator1
        '
        Me.ToolToolStripSeparator1.Name = "ToolToolStripSeparator1"
        Me.ToolToolStripSeparator1.Size = New System.Drawing.Size(170, 6)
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
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutSelectionToolToolStripMenuItem})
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
        'HelpAboutSelectionToolToolStripMenuItem
        '
        Me.HelpAboutSelectionToolToolStripMenuItem.Name = "HelpAboutSelectionToolToolStripMenuItem"
        Me.HelpAboutSelectionToolToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.HelpAboutSelectionToolToolStripMenuItem.Text = "&About Selection Tool"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.BackToolStripSplitButton, Me.NextToolStripButton, Me.ToolBarToolStripSeparator2, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.PrintSettingToolStripButton, Me.ToolBarToolStripSeparator3, Me.OutputToolStripButton, Me.DrawingSettingToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(223, 25)
        Me.MasterToolStrip.TabIndex = 18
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
        'ToolBarToolStripSeparator1
        '
        Me.ToolBarToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BackToolStripSplitButton
        '
        Me.BackToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackCentralControllerToolStripMenuItem, Me.BackUnitConnectionDrawToolStripMenuItem, Me.BackUnitConnectionToolStripMenuItem, Me.BackIndoorListToolStripMenuItem})
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.BackToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'BackCentralControllerToolStripMenuItem
        '
        Me.BackCentralControllerToolStripMenuItem.Name = "BackCentralControllerToolStripMenuItem"
        Me.BackCentralControllerToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.BackCentralControllerToolStripMenuItem.Text = "Central Controller / BMS System Setting"
        '
        'BackUnitConnectionDrawToolStripMenuItem
        '
        Me.BackUnitConnectionDrawToolStripMenuItem.Name = "BackUnitConnectionDrawToolStripMenuItem"
        Me.BackUnitConnectionDrawToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.BackUnitConnectionDrawToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Piping Connection && Infomation"
        '
        'BackUnitConnectionToolStripMenuItem
        '
        Me.BackUnitConnectionToolStripMenuItem.CheckOnClick = True
        Me.BackUnitConnectionToolStripMenuItem.Name = "BackUnitConnectionToolStripMenuItem"
        Me.BackUnitConnectionToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.BackUnitConnectionToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Connection && Infomation"
        '
        'BackIndoorListToolStripMenuItem
        '
        Me.BackIndoorListToolStripMenuItem.CheckOnClick = True
        Me.BackIndoorListToolStripMenuItem.Name = "BackIndoorListToolStripMenuItem"
        Me.BackIndoorListToolStripMenuItem.Size = New System.Drawing.Size(424, 22)
        Me.BackIndoorListToolStripMenuItem.Text = "Indoor Unit List"
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripButton.Enabled = False
        Me.NextToolStripButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NextToolStripButton.Text = "次へ"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = My.Resources.Resources.Printer16
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "印刷"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = My.Resources.Resources.Print_Preview16
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "印刷プレビュー"
        '
        'PrintSettingToolStripButton
        '
        Me.PrintSettingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintSettingToolStripButton.Image = My.Resources.Resources.Printer_Information16
        Me.PrintSettingToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintSettingToolStripButton.Name = "PrintSettingToolStripButton"
        Me.PrintSettingToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintSettingToolStripButton.Text = "印刷設定"
        '
        'ToolBarToolStripSeparator3
        '
        Me.ToolBarToolStripSeparator3.Name = "ToolBarToolStripSeparator3"
        Me.ToolBarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'OutputToolStripButton
        '
        Me.OutputToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutputToolStripButton.Image = My.Resources.Resources.Download16
        Me.OutputToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutputToolStripButton.Name = "OutputToolStripButton"
        Me.OutputToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OutputToolStripButton.Text = "図面・データの出力"
        '
        'DrawingSettingToolStripButton
        '
        Me.DrawingSettingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DrawingSettingToolStripButton.Image = CType(resources.GetObject("DrawingSettingToolStripButton.Image"), System.Drawing.Image)
        Me.DrawingSettingToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DrawingSettingToolStripButton.Name = "DrawingSettingToolStripButton"
        Me.DrawingSettingToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DrawingSettingToolStripButton.Text = "図面設定"
        '
        'PrintAndCheckWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(792, 571)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MainStatusStrip = Me.MasterStatusBar
        Me.MainToolStrip = Me.MasterToolStrip
        Me.Name = "PrintAndCheckWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷・システムチェック画面"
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
        Me.RelayGroupBox.ResumeLayout(False)
        CType(Me.RelaySheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CheckGroupBox.ResumeLayout(False)
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutSelectionToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutputToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RelayGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CheckGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CheckSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents RelaySheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintSettingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents FilePrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePrintSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DrawingSettingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackIndoorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionDrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackCentralControllerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolPriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
