<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleEstimateWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimpleEstimateWindow))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager4 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager5 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare5 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager6 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare6 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.MainTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
        Me.SettingTabPage = New System.Windows.Forms.TabPage
        Me.SettingSplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SystemGroupBox = New System.Windows.Forms.GroupBox
        Me.SystemEstimateSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.SettingSplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.OutdoorGroupBox = New System.Windows.Forms.GroupBox
        Me.OutdoorEstimateSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.IndoorCommonSettingGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.IndoorEstimateValueSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.SelectionTabPage = New System.Windows.Forms.TabPage
        Me.SelectionSplitContainer = New System.Windows.Forms.SplitContainer
        Me.InformationViewTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.OutdoorSelectionSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.SystemSelectionSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.IndoorEstimateUnitSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolPriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolElectricCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.OutputToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ElectricCurrentToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutdoorNextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutdoorToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.OutdoorPreviousToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.SettingTabPage.SuspendLayout()
        Me.SettingSplitContainer1.Panel1.SuspendLayout()
        Me.SettingSplitContainer1.Panel2.SuspendLayout()
        Me.SettingSplitContainer1.SuspendLayout()
        Me.SystemGroupBox.SuspendLayout()
        CType(Me.SystemEstimateSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SettingSplitContainer2.Panel1.SuspendLayout()
        Me.SettingSplitContainer2.Panel2.SuspendLayout()
        Me.SettingSplitContainer2.SuspendLayout()
        Me.OutdoorGroupBox.SuspendLayout()
        CType(Me.OutdoorEstimateSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IndoorCommonSettingGroupBox.SuspendLayout()
        CType(Me.IndoorEstimateValueSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SelectionTabPage.SuspendLayout()
        Me.SelectionSplitContainer.Panel1.SuspendLayout()
        Me.SelectionSplitContainer.Panel2.SuspendLayout()
        Me.SelectionSplitContainer.SuspendLayout()
        Me.InformationViewTableLayoutPanel.SuspendLayout()
        CType(Me.OutdoorSelectionSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SystemSelectionSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IndoorEstimateUnitSheet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MainTabControl)
        Me.ToolStripContainer1.ContentPanel.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(804, 457)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(804, 531)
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(804, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'MessageToolStripLabel
        '
        Me.MessageToolStripLabel.Name = "MessageToolStripLabel"
        Me.MessageToolStripLabel.Size = New System.Drawing.Size(0, 20)
        '
        'RunModeToolStripLabel
        '
        Me.RunModeToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RunModeToolStripLabel.Name = "RunModeToolStripLabel"
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, 20)
        Me.RunModeToolStripLabel.Tag = "RunMode"
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.SettingTabPage)
        Me.MainTabControl.Controls.Add(Me.SelectionTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Location = New System.Drawing.Point(5, 5)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(794, 447)
        Me.MainTabControl.TabIndex = 4
        '
        'SettingTabPage
        '
        Me.SettingTabPage.Controls.Add(Me.SettingSplitContainer1)
        Me.SettingTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SettingTabPage.Name = "SettingTabPage"
        Me.SettingTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingTabPage.Size = New System.Drawing.Size(786, 421)
        Me.SettingTabPage.TabIndex = 0
        Me.SettingTabPage.Text = "Setting"
        Me.SettingTabPage.UseVisualStyleBackColor = True
        '
        'SettingSplitContainer1
        '
        Me.SettingSplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingSplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SettingSplitContainer1.Name = "SettingSplitContainer1"
        Me.SettingSplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SettingSplitContainer1.Panel1
        '
        Me.SettingSplitContainer1.Panel1.Controls.Add(Me.SystemGroupBox)
        '
        'SettingSplitContainer1.Panel2
        '
        Me.SettingSplitContainer1.Panel2.Controls.Add(Me.SettingSplitContainer2)
        Me.SettingSplitContainer1.Size = New System.Drawing.Size(780, 415)
        Me.SettingSplitContainer1.SplitterDistance = 164
        Me.SettingSplitContainer1.TabIndex = 3
        '
        'SystemGroupBox
        '
        Me.SystemGroupBox.Controls.Add(Me.SystemEstimateSheet)
        Me.SystemGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SystemGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.SystemGroupBox.Name = "SystemGroupBox"
        Me.SystemGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.SystemGroupBox.Size = New System.Drawing.Size(780, 164)
        Me.SystemGroupBox.TabIndex = 2
        Me.SystemGroupBox.TabStop = False
        Me.SystemGroupBox.Text = "System Information"
        '
        'SystemEstimateSheet
        '
        Me.SystemEstimateSheet.AllowDragDropRange = False
        Me.SystemEstimateSheet.AllowDropDown = False
        Me.SystemEstimateSheet.Data = CType(resources.GetObject("SystemEstimateSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SystemEstimateSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SystemEstimateSheet.Location = New System.Drawing.Point(7, 19)
        MessageManager1.Resource = Nothing
        Me.SystemEstimateSheet.MessageManager = MessageManager1
        Me.SystemEstimateSheet.Name = "SystemEstimateSheet"
        Me.SystemEstimateSheet.Size = New System.Drawing.Size(766, 138)
        Me.SystemEstimateSheet.SortEnabled = False
        Me.SystemEstimateSheet.SortKey = -1
        Me.SystemEstimateSheet.SortKeyCompare = ColumnCompare1
        Me.SystemEstimateSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SystemEstimateSheet.TabIndex = 1
        '
        'SettingSplitContainer2
        '
        Me.SettingSplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingSplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SettingSplitContainer2.Name = "SettingSplitContainer2"
        Me.SettingSplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SettingSplitContainer2.Panel1
        '
        Me.SettingSplitContainer2.Panel1.Controls.Add(Me.OutdoorGroupBox)
        '
        'SettingSplitContainer2.Panel2
        '
        Me.SettingSplitContainer2.Panel2.Controls.Add(Me.IndoorCommonSettingGroupBox)
        Me.SettingSplitContainer2.Size = New System.Drawing.Size(780, 247)
        Me.SettingSplitContainer2.SplitterDistance = 112
        Me.SettingSplitContainer2.TabIndex = 0
        '
        'OutdoorGroupBox
        '
        Me.OutdoorGroupBox.Controls.Add(Me.OutdoorEstimateSheet)
        Me.OutdoorGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.OutdoorGroupBox.Name = "OutdoorGroupBox"
        Me.OutdoorGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.OutdoorGroupBox.Size = New System.Drawing.Size(780, 112)
        Me.OutdoorGroupBox.TabIndex = 1
        Me.OutdoorGroupBox.TabStop = False
        Me.OutdoorGroupBox.Text = "Outdoor setting"
        '
        'OutdoorEstimateSheet
        '
        Me.OutdoorEstimateSheet.AllowDragDropRange = False
        Me.OutdoorEstimateSheet.AllowDropDown = False
        Me.OutdoorEstimateSheet.Data = CType(resources.GetObject("OutdoorEstimateSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorEstimateSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorEstimateSheet.Location = New System.Drawing.Point(7, 19)
        MessageManager2.Resource = Nothing
        Me.OutdoorEstimateSheet.MessageManager = MessageManager2
        Me.OutdoorEstimateSheet.Name = "OutdoorEstimateSheet"
        Me.OutdoorEstimateSheet.Size = New System.Drawing.Size(766, 86)
        Me.OutdoorEstimateSheet.SortEnabled = False
        Me.OutdoorEstimateSheet.SortKey = -1
        Me.OutdoorEstimateSheet.SortKeyCompare = ColumnCompare2
        Me.OutdoorEstimateSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorEstimateSheet.TabIndex = 1
        '
        'IndoorCommonSettingGroupBox
        '
        Me.IndoorCommonSettingGroupBox.Controls.Add(Me.IndoorEstimateValueSheet)
        Me.IndoorCommonSettingGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorCommonSettingGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.IndoorCommonSettingGroupBox.Name = "IndoorCommonSettingGroupBox"
        Me.IndoorCommonSettingGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.IndoorCommonSettingGroupBox.Size = New System.Drawing.Size(780, 131)
        Me.IndoorCommonSettingGroupBox.TabIndex = 2
        Me.IndoorCommonSettingGroupBox.TabStop = False
        Me.IndoorCommonSettingGroupBox.Text = "Indoor setting"
        '
        'IndoorEstimateValueSheet
        '
        Me.IndoorEstimateValueSheet.AllowDragDropRange = False
        Me.IndoorEstimateValueSheet.AllowDropDown = False
        Me.IndoorEstimateValueSheet.Data = CType(resources.GetObject("IndoorEstimateValueSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorEstimateValueSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorEstimateValueSheet.Location = New System.Drawing.Point(7, 19)
        MessageManager3.Resource = Nothing
        Me.IndoorEstimateValueSheet.MessageManager = MessageManager3
        Me.IndoorEstimateValueSheet.Name = "IndoorEstimateValueSheet"
        Me.IndoorEstimateValueSheet.Size = New System.Drawing.Size(766, 105)
        Me.IndoorEstimateValueSheet.SortEnabled = False
        Me.IndoorEstimateValueSheet.SortKey = -1
        Me.IndoorEstimateValueSheet.SortKeyCompare = ColumnCompare3
        Me.IndoorEstimateValueSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.IndoorEstimateValueSheet.TabIndex = 0
        '
        'SelectionTabPage
        '
        Me.SelectionTabPage.Controls.Add(Me.SelectionSplitContainer)
        Me.SelectionTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SelectionTabPage.Name = "SelectionTabPage"
        Me.SelectionTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SelectionTabPage.Size = New System.Drawing.Size(786, 421)
        Me.SelectionTabPage.TabIndex = 1
        Me.SelectionTabPage.Text = "Selection"
        Me.SelectionTabPage.UseVisualStyleBackColor = True
        '
        'SelectionSplitContainer
        '
        Me.SelectionSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelectionSplitContainer.Location = New System.Drawing.Point(3, 3)
        Me.SelectionSplitContainer.Name = "SelectionSplitContainer"
        Me.SelectionSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SelectionSplitContainer.Panel1
        '
        Me.SelectionSplitContainer.Panel1.Controls.Add(Me.InformationViewTableLayoutPanel)
        Me.SelectionSplitContainer.Panel1.Padding = New System.Windows.Forms.Padding(3)
        '
        'SelectionSplitContainer.Panel2
        '
        Me.SelectionSplitContainer.Panel2.Controls.Add(Me.IndoorEstimateUnitSheet)
        Me.SelectionSplitContainer.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SelectionSplitContainer.Size = New System.Drawing.Size(780, 415)
        Me.SelectionSplitContainer.SplitterDistance = 107
        Me.SelectionSplitContainer.TabIndex = 6
        '
        'InformationViewTableLayoutPanel
        '
        Me.InformationViewTableLayoutPanel.ColumnCount = 2
        Me.InformationViewTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.InformationViewTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.InformationViewTableLayoutPanel.Controls.Add(Me.OutdoorSelectionSheet, 0, 0)
        Me.InformationViewTableLayoutPanel.Controls.Add(Me.SystemSelectionSheet, 0, 0)
        Me.InformationViewTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InformationViewTableLayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.InformationViewTableLayoutPanel.Name = "InformationViewTableLayoutPanel"
        Me.InformationViewTableLayoutPanel.RowCount = 1
        Me.InformationViewTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.InformationViewTableLayoutPanel.Size = New System.Drawing.Size(774, 101)
        Me.InformationViewTableLayoutPanel.TabIndex = 5
        '
        'OutdoorSelectionSheet
        '
        Me.OutdoorSelectionSheet.AllowDragDropRange = False
        Me.OutdoorSelectionSheet.AllowDropDown = False
        Me.OutdoorSelectionSheet.Data = CType(resources.GetObject("OutdoorSelectionSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSelectionSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorSelectionSheet.Location = New System.Drawing.Point(390, 3)
        MessageManager4.Resource = Nothing
        Me.OutdoorSelectionSheet.MessageManager = MessageManager4
        Me.OutdoorSelectionSheet.Name = "OutdoorSelectionSheet"
        Me.OutdoorSelectionSheet.Size = New System.Drawing.Size(381, 95)
        Me.OutdoorSelectionSheet.SortEnabled = False
        Me.OutdoorSelectionSheet.SortKey = -1
        Me.OutdoorSelectionSheet.SortKeyCompare = ColumnCompare4
        Me.OutdoorSelectionSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorSelectionSheet.TabIndex = 3
        '
        'SystemSelectionSheet
        '
        Me.SystemSelectionSheet.AllowDragDropRange = False
        Me.SystemSelectionSheet.AllowDropDown = False
        Me.SystemSelectionSheet.Data = CType(resources.GetObject("SystemSelectionSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SystemSelectionSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SystemSelectionSheet.Location = New System.Drawing.Point(3, 3)
        MessageManager5.Resource = Nothing
        Me.SystemSelectionSheet.MessageManager = MessageManager5
        Me.SystemSelectionSheet.Name = "SystemSelectionSheet"
        Me.SystemSelectionSheet.Size = New System.Drawing.Size(381, 95)
        Me.SystemSelectionSheet.SortEnabled = False
        Me.SystemSelectionSheet.SortKey = -1
        Me.SystemSelectionSheet.SortKeyCompare = ColumnCompare5
        Me.SystemSelectionSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SystemSelectionSheet.TabIndex = 2
        '
        'IndoorEstimateUnitSheet
        '
        Me.IndoorEstimateUnitSheet.AllowDragDropRange = False
        Me.IndoorEstimateUnitSheet.AllowDropDown = False
        Me.IndoorEstimateUnitSheet.Data = CType(resources.GetObject("IndoorEstimateUnitSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorEstimateUnitSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorEstimateUnitSheet.Location = New System.Drawing.Point(3, 3)
        MessageManager6.Resource = Nothing
        Me.IndoorEstimateUnitSheet.MessageManager = MessageManager6
        Me.IndoorEstimateUnitSheet.Name = "IndoorEstimateUnitSheet"
        Me.IndoorEstimateUnitSheet.Size = New System.Drawing.Size(774, 298)
        Me.IndoorEstimateUnitSheet.SortEnabled = False
        Me.IndoorEstimateUnitSheet.SortKey = -1
        Me.IndoorEstimateUnitSheet.SortKeyCompare = ColumnCompare6
        Me.IndoorEstimateUnitSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.IndoorEstimateUnitSheet.TabIndex = 0
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(804, 26)
        Me.MasterMenuStrip.TabIndex = 0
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
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FileExitToolStripMenuItem.Text = "&Exit"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationCreateToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationDeleteToolStripMenuItem, Me.OperationToolStripSeparator2, Me.OperationOutputToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Outdoor Unit"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(191, 6)
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "Delete Outdoor Unit"
        '
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(191, 6)
        '
        'OperationOutputToolStripMenuItem
        '
        Me.OperationOutputToolStripMenuItem.Image = My.Resources.Resources.Download16
        Me.OperationOutputToolStripMenuItem.Name = "OperationOutputToolStripMenuItem"
        Me.OperationOutputToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.OperationOutputToolStripMenuItem.Text = "&Output"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolPriceListToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem, Me.ToolToolStripSeparator2, Me.ToolElectricCurrentToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(50, 22)
        Me.ToolToolStripMenuItem.Text = "&Tools"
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
        Me.ToolSettingToolStripMenuItem.Text = "&Preferences"
        '
        'ToolToolStripSeparator2
        '
        Me.ToolToolStripSeparator2.Name = "ToolToolStripSeparator2"
        Me.ToolToolStripSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'ToolElectricCurrentToolStripMenuItem
        '
        Me.ToolElectricCurrentToolStripMenuItem.Image = My.Resources.Resources.Plugin16
        Me.ToolElectricCurrentToolStripMenuItem.Name = "ToolElectricCurrentToolStripMenuItem"
        Me.ToolElectricCurrentToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolElectricCurrentToolStripMenuItem.Text = "Electric Current"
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolbarToolStripSeparator1, Me.CreateToolStripButton, Me.ToolbarToolStripSeparator2, Me.DeleteToolStripButton, Me.ToolbarToolStripSeparator3, Me.OutputToolStripButton, Me.ToolbarToolStripSeparator4, Me.ElectricCurrentToolStripButton, Me.OutdoorNextToolStripButton, Me.OutdoorToolStripComboBox, Me.OutdoorPreviousToolStripButton, Me.ToolbarToolStripSeparator6})
        Me.MasterToolStrip.Location = New System.Drawing.Point(0, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(804, 26)
        Me.MasterToolStrip.Stretch = True
        Me.MasterToolStrip.TabIndex = 1
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 23)
        Me.SaveToolStripButton.Text = "ToolStripButton1"
        '
        'ToolbarToolStripSeparator1
        '
        Me.ToolbarToolStripSeparator1.Name = "ToolbarToolStripSeparator1"
        Me.ToolbarToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'CreateToolStripButton
        '
        Me.CreateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripButton.Image = My.Resources.Resources.New16
        Me.CreateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CreateToolStripButton.Name = "CreateToolStripButton"
        Me.CreateToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'ToolbarToolStripSeparator3
        '
        Me.ToolbarToolStripSeparator3.Name = "ToolbarToolStripSeparator3"
        Me.ToolbarToolStripSeparator3.Size = New System.Drawing.Size(6, 26)
        '
        'OutputToolStripButton
        '
        Me.OutputToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutputToolStripButton.Image = My.Resources.Resources.Download16
        Me.OutputToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutputToolStripButton.Name = "OutputToolStripButton"
        Me.OutputToolStripButton.Size = New System.Drawing.Size(23, 23)
        Me.OutputToolStripButton.Text = "図面・データの出力"
        '
        'ToolbarToolStripSeparator4
        '
        Me.ToolbarToolStripSeparator4.Name = "ToolbarToolStripSeparator4"
        Me.ToolbarToolStripSeparator4.Size = New System.Drawing.Size(6, 26)
        '
        'ElectricCurrentToolStripButton
        '
        Me.ElectricCurrentToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ElectricCurrentToolStripButton.Image = My.Resources.Resources.Plugin16
        Me.ElectricCurrentToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ElectricCurrentToolStripButton.Name = "ElectricCurrentToolStripButton"
        Me.ElectricCurrentToolStripButton.Size = New System.Drawing.Size(23, 23)
        Me.ElectricCurrentToolStripButton.Text = "ToolStripButton1"
        '
        'OutdoorNextToolStripButton
        '
        Me.OutdoorNextToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OutdoorNextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutdoorNextToolStripButton.Image = My.Resources.Resources.MoveNextArrowBlack16
        Me.OutdoorNextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutdoorNextToolStripButton.Name = "OutdoorNextToolStripButton"
        Me.OutdoorNextToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'OutdoorToolStripComboBox
        '
        Me.OutdoorToolStripComboBox.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OutdoorToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OutdoorToolStripComboBox.Name = "OutdoorToolStripComboBox"
        Me.OutdoorToolStripComboBox.Size = New System.Drawing.Size(250, 26)
        '
        'OutdoorPreviousToolStripButton
        '
        Me.OutdoorPreviousToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OutdoorPreviousToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutdoorPreviousToolStripButton.Image = My.Resources.Resources.MovePreviousArrowBlack16
        Me.OutdoorPreviousToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutdoorPreviousToolStripButton.Name = "OutdoorPreviousToolStripButton"
        Me.OutdoorPreviousToolStripButton.Size = New System.Drawing.Size(23, 23)
        '
        'ToolbarToolStripSeparator6
        '
        Me.ToolbarToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolbarToolStripSeparator6.Name = "ToolbarToolStripSeparator6"
        Me.ToolbarToolStripSeparator6.Size = New System.Drawing.Size(6, 26)
        '
        'SimpleEstimateWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(804, 531)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.Name = "SimpleEstimateWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Simple Estimation"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.SettingTabPage.ResumeLayout(False)
        Me.SettingSplitContainer1.Panel1.ResumeLayout(False)
        Me.SettingSplitContainer1.Panel2.ResumeLayout(False)
        Me.SettingSplitContainer1.ResumeLayout(False)
        Me.SystemGroupBox.ResumeLayout(False)
        CType(Me.SystemEstimateSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SettingSplitContainer2.Panel1.ResumeLayout(False)
        Me.SettingSplitContainer2.Panel2.ResumeLayout(False)
        Me.SettingSplitContainer2.ResumeLayout(False)
        Me.OutdoorGroupBox.ResumeLayout(False)
        CType(Me.OutdoorEstimateSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IndoorCommonSettingGroupBox.ResumeLayout(False)
        CType(Me.IndoorEstimateValueSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SelectionTabPage.ResumeLayout(False)
        Me.SelectionSplitContainer.Panel1.ResumeLayout(False)
        Me.SelectionSplitContainer.Panel2.ResumeLayout(False)
        Me.SelectionSplitContainer.ResumeLayout(False)
        Me.InformationViewTableLayoutPanel.ResumeLayout(False)
        CType(Me.OutdoorSelectionSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SystemSelectionSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IndoorEstimateUnitSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutdoorGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents IndoorEstimateValueSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents IndoorCommonSettingGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents IndoorEstimateUnitSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents OutdoorEstimateSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SystemGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SystemEstimateSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolElectricCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElectricCurrentToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents SettingTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SelectionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SettingSplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SettingSplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents OutputToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformationViewTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OutdoorSelectionSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SystemSelectionSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SelectionSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolPriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutdoorNextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OutdoorToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents OutdoorPreviousToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MessageToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
