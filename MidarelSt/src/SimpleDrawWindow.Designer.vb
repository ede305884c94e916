Partial Public Class SimpleDrawWindow
    Inherits DrawWindowBase

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimpleDrawWindow))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem10 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem11 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem15 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem16 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem17 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem18 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem19 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem20 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem21 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem22 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem23 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem24 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem25 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem26 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarItem27 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem28 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem29 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarItem30 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem31 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem32 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarItem33 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager4 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationUndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationRedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolElectricCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OutputToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ElectricCurrentToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.InformationToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.HandToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ZoomInToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PercentageToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ZoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DesignDrawPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.ToolboxSplitter = New Infragistics.Win.Misc.UltraSplitter()
        Me.EquipmentExplorerBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.SheetPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.SheetTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.OutdoorUnitSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.IndoorDataSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.DebugToolStrip = New System.Windows.Forms.ToolStrip()
        Me.PipingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.WiringToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BlueprintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SystemToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AnnotationToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AnnotationAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SystemListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OutdoorListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.IndoorListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OutdoorToolStrip = New System.Windows.Forms.ToolStrip()
        Me.OutdoorTypeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.OutdoorTypeToolStripComboBox = New Midarel.St.UI.Forms.Control.ValueChangeableToolStripComboBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label1 = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.ComboBox1 = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.Button1 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.Button2 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.DesignDrawPanel.SuspendLayout()
        CType(Me.EquipmentExplorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SheetPanel.SuspendLayout()
        Me.SheetTabControl.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.OutdoorUnitSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.IndoorDataSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DebugToolStrip.SuspendLayout()
        Me.OutdoorToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'UnitDesignDraw
        '
        Me.UnitDesignDraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitDesignDraw.Location = New System.Drawing.Point(0, 0)
        Me.UnitDesignDraw.Size = New System.Drawing.Size(292, 445)
        Me.UnitDesignDraw.TabIndex = 0
        Me.UnitDesignDraw.ZoomMin = 0.1!
        '
        'OutdoorSheet
        '
        Me.OutdoorSheet.Data = CType(resources.GetObject("OutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager1.Resource = Nothing
        Me.OutdoorSheet.MessageManager = MessageManager1
        Me.OutdoorSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.OutdoorList
        Me.OutdoorSheet.Size = New System.Drawing.Size(311, 419)
        Me.OutdoorSheet.SortKeyCompare = ColumnCompare1
        Me.OutdoorSheet.TabIndex = 65
        '
        'ConnectedSheet
        '
        Me.ConnectedSheet.Data = CType(resources.GetObject("ConnectedSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectedSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConnectedSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager2.Resource = Nothing
        Me.ConnectedSheet.MessageManager = MessageManager2
        Me.ConnectedSheet.Size = New System.Drawing.Size(311, 419)
        Me.ConnectedSheet.SortKeyCompare = ColumnCompare2
        Me.ConnectedSheet.TabIndex = 66
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(792, 26)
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
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationUndoToolStripMenuItem, Me.OperationRedoToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationOutputToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationUndoToolStripMenuItem
        '
        Me.OperationUndoToolStripMenuItem.Image = My.Resources.Resources.Undo16
        Me.OperationUndoToolStripMenuItem.Name = "OperationUndoToolStripMenuItem"
        Me.OperationUndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.OperationUndoToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.OperationUndoToolStripMenuItem.Text = "&Undo"
        '
        'OperationRedoToolStripMenuItem
        '
        Me.OperationRedoToolStripMenuItem.Image = My.Resources.Resources.Redo16
        Me.OperationRedoToolStripMenuItem.Name = "OperationRedoToolStripMenuItem"
        Me.OperationRedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.OperationRedoToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.OperationRedoToolStripMenuItem.Text = "&Redo"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(150, 6)
        '
        'OperationOutputToolStripMenuItem
        '
        Me.OperationOutputToolStripMenuItem.Image = My.Resources.Resources.Download16
        Me.OperationOutputToolStripMenuItem.Name = "OperationOutputToolStripMenuItem"
        Me.OperationOutputToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.OperationOutputToolStripMenuItem.Text = "&Output"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolElectricCurrentToolStripMenuItem})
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
        'ToolToolStripSeparator1
        '
        Me.ToolToolStripSeparator1.Name = "ToolToolStripSeparator1"
        Me.ToolToolStripSeparator1.Size = New System.Drawing.Size(170, 6)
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolbarToolStripSeparator1, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolbarToolStripSeparator2, Me.OutputToolStripButton, Me.ToolbarToolStripSeparator3, Me.ElectricCurrentToolStripButton, Me.InformationToolStripButton, Me.ToolbarToolStripSeparator4, Me.HandToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 51)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(197, 25)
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
        Me.SaveToolStripButton.Text = "ToolStripButton1"
        '
        'ToolbarToolStripSeparator1
        '
        Me.ToolbarToolStripSeparator1.Name = "ToolbarToolStripSeparator1"
        Me.ToolbarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'OutputToolStripButton
        '
        Me.OutputToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutputToolStripButton.Image = My.Resources.Resources.Download16
        Me.OutputToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutputToolStripButton.Name = "OutputToolStripButton"
        Me.OutputToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OutputToolStripButton.Text = "ToolStripButton2"
        '
        'ToolbarToolStripSeparator3
        '
        Me.ToolbarToolStripSeparator3.Name = "ToolbarToolStripSeparator3"
        Me.ToolbarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ElectricCurrentToolStripButton
        '
        Me.ElectricCurrentToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ElectricCurrentToolStripButton.Image = My.Resources.Resources.Plugin16
        Me.ElectricCurrentToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ElectricCurrentToolStripButton.Name = "ElectricCurrentToolStripButton"
        Me.ElectricCurrentToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ElectricCurrentToolStripButton.Text = "ToolStripButton1"
        '
        'InformationToolStripButton
        '
        Me.InformationToolStripButton.CheckOnClick = True
        Me.InformationToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InformationToolStripButton.Image = My.Resources.Resources.CodeWindowVisualBasicInfo16
        Me.InformationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InformationToolStripButton.Name = "InformationToolStripButton"
        Me.InformationToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.InformationToolStripButton.Text = "系統情報表示"
        '
        'ToolbarToolStripSeparator4
        '
        Me.ToolbarToolStripSeparator4.Name = "ToolbarToolStripSeparator4"
        Me.ToolbarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'HandToolStripButton
        '
        Me.HandToolStripButton.CheckOnClick = True
        Me.HandToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HandToolStripButton.Image = My.Resources.Resources.Hand16
        Me.HandToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HandToolStripButton.Name = "HandToolStripButton"
        Me.HandToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HandToolStripButton.ToolTipText = "Hand Tool"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.DesignDrawPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolboxSplitter)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.EquipmentExplorerBar)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SheetPanel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 445)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 573)
        Me.ToolStripContainer1.TabIndex = 73
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.DebugToolStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.OutdoorToolStrip)
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel, Me.ZoomInToolStripButton, Me.PercentageToolStripLabel, Me.ZoomToolStripComboBox, Me.ZoomOutToolStripButton})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(792, 26)
        Me.MasterStatusBar.TabIndex = 1
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(0, 21)
        '
        'RunModeToolStripLabel
        '
        Me.RunModeToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RunModeToolStripLabel.Margin = New System.Windows.Forms.Padding(10, 2, 0, 0)
        Me.RunModeToolStripLabel.Name = "RunModeToolStripLabel"
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, 24)
        Me.RunModeToolStripLabel.Tag = "RunMode"
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'ZoomInToolStripButton
        '
        Me.ZoomInToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ZoomInToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomInToolStripButton.Image = My.Resources.Resources.Zoom_in16
        Me.ZoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomInToolStripButton.Name = "ZoomInToolStripButton"
        Me.ZoomInToolStripButton.Size = New System.Drawing.Size(23, 24)
        Me.ZoomInToolStripButton.Text = "ToolStripButton1"
        '
        'PercentageToolStripLabel
        '
        Me.PercentageToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PercentageToolStripLabel.Name = "PercentageToolStripLabel"
        Me.PercentageToolStripLabel.Size = New System.Drawing.Size(20, 24)
        Me.PercentageToolStripLabel.Text = "%"
        '
        'ZoomToolStripComboBox
        '
        Me.ZoomToolStripComboBox.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ZoomToolStripComboBox.Name = "ZoomToolStripComboBox"
        Me.ZoomToolStripComboBox.Size = New System.Drawing.Size(121, 26)
        '
        'ZoomOutToolStripButton
        '
        Me.ZoomOutToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ZoomOutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOutToolStripButton.Image = My.Resources.Resources.Zoom_Out16
        Me.ZoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOutToolStripButton.Name = "ZoomOutToolStripButton"
        Me.ZoomOutToolStripButton.Size = New System.Drawing.Size(23, 24)
        Me.ZoomOutToolStripButton.Text = "ToolStripButton3"
        '
        'DesignDrawPanel
        '
        Me.DesignDrawPanel.Controls.Add(Me.UnitDesignDraw)
        Me.DesignDrawPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DesignDrawPanel.Location = New System.Drawing.Point(181, 0)
        Me.DesignDrawPanel.Name = "DesignDrawPanel"
        Me.DesignDrawPanel.Size = New System.Drawing.Size(292, 445)
        Me.DesignDrawPanel.TabIndex = 72
        '
        'ToolboxSplitter
        '
        Me.ToolboxSplitter.Location = New System.Drawing.Point(175, 0)
        Me.ToolboxSplitter.Name = "ToolboxSplitter"
        Me.ToolboxSplitter.RestoreExtent = 0
        Me.ToolboxSplitter.Size = New System.Drawing.Size(6, 445)
        Me.ToolboxSplitter.TabIndex = 75
        '
        'EquipmentExplorerBar
        '
        Me.EquipmentExplorerBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.EquipmentExplorerBar.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        UltraExplorerBarItem1.Key = "Indoor01"
        Appearance1.Image = My.Resources.Resources._4way16
        UltraExplorerBarItem1.Settings.AppearancesSmall.Appearance = Appearance1
        UltraExplorerBarItem1.Text = "4-way Air Discharge Cassette Type"
        UltraExplorerBarItem2.Key = "Indoor02"
        Appearance2.Image = My.Resources.Resources._4wayCompact16
        UltraExplorerBarItem2.Settings.AppearancesSmall.Appearance = Appearance2
        UltraExplorerBarItem2.Text = "Compact 4-way Air Discharge Cassette Type"
        UltraExplorerBarItem3.Key = "Indoor03"
        Appearance3.Image = My.Resources.Resources._2way16
        UltraExplorerBarItem3.Settings.AppearancesSmall.Appearance = Appearance3
        UltraExplorerBarItem3.Text = "2-way Air discharge Cassette type"
        UltraExplorerBarItem4.Key = "Indoor04"
        Appearance4.Image = My.Resources.Resources._1way16
        UltraExplorerBarItem4.Settings.AppearancesSmall.Appearance = Appearance4
        UltraExplorerBarItem4.Text = "1-way Air discharge Cassette type"
        UltraExplorerBarItem5.Key = "Indoor15"
        Appearance5.Image = My.Resources.Resources._1wayCompact16
        UltraExplorerBarItem5.Settings.AppearancesSmall.Appearance = Appearance5
        UltraExplorerBarItem5.Text = "Compact 1-way Air Discharge Cassette Type"
        UltraExplorerBarItem6.Key = "Indoor05"
        Appearance6.Image = My.Resources.Resources.ConcealedDuct16
        UltraExplorerBarItem6.Settings.AppearancesSmall.Appearance = Appearance6
        UltraExplorerBarItem6.Text = "Concealed Duct Standard Type"
        UltraExplorerBarItem7.Key = "Indoor06"
        Appearance7.Image = My.Resources.Resources.ConcealedDuctHSP16
        UltraExplorerBarItem7.Settings.AppearancesSmall.Appearance = Appearance7
        UltraExplorerBarItem7.Text = "Concealed Duct High Static Pressure Type"
        UltraExplorerBarItem8.Key = "Indoor07"
        Appearance8.Image = My.Resources.Resources.SlimDuct16
        UltraExplorerBarItem8.Settings.AppearancesSmall.Appearance = Appearance8
        UltraExplorerBarItem8.Text = "Slim Duct Type"
        UltraExplorerBarItem9.Key = "Indoor08"
        Appearance9.Image = My.Resources.Resources.UnderCeiling16
        UltraExplorerBarItem9.Settings.AppearancesSmall.Appearance = Appearance9
        UltraExplorerBarItem9.Text = "Under Ceiling Type"
        UltraExplorerBarItem10.Key = "Indoor09"
        Appearance10.Image = My.Resources.Resources.HighWall116
        UltraExplorerBarItem10.Settings.AppearancesSmall.Appearance = Appearance10
        UltraExplorerBarItem10.Text = "High Wall Type (1series)"
        UltraExplorerBarItem11.Key = "Indoor10"
        Appearance11.Image = My.Resources.Resources.HighWall216
        UltraExplorerBarItem11.Settings.AppearancesSmall.Appearance = Appearance11
        UltraExplorerBarItem11.Text = "High Wall Type (2series/4series)"
        UltraExplorerBarItem12.Key = "Indoor23"
        Appearance12.Image = My.Resources.Resources.HighWall316
        UltraExplorerBarItem12.Settings.AppearancesSmall.Appearance = Appearance12
        UltraExplorerBarItem12.Text = "High Wall Type (3series)"
        UltraExplorerBarItem13.Key = "Indoor11"
        Appearance13.Image = My.Resources.Resources.FSCabinet16
        UltraExplorerBarItem13.Settings.AppearancesSmall.ActiveAppearance = Appearance13
        Appearance14.Image = My.Resources.Resources.FSCabinet16
        UltraExplorerBarItem13.Settings.AppearancesSmall.Appearance = Appearance14
        UltraExplorerBarItem13.Text = "Floor Standing Cabinet Type"
        UltraExplorerBarItem14.Key = "Indoor12"
        Appearance15.Image = My.Resources.Resources.FSConcealed16
        UltraExplorerBarItem14.Settings.AppearancesSmall.Appearance = Appearance15
        UltraExplorerBarItem14.Text = "Floor Standing Concealed Type"
        UltraExplorerBarItem15.Key = "Indoor13"
        Appearance16.Image = My.Resources.Resources.FloorStanding16
        UltraExplorerBarItem15.Settings.AppearancesSmall.Appearance = Appearance16
        UltraExplorerBarItem15.Text = "Floor Standing Type"
        UltraExplorerBarItem16.Key = "Indoor25"
        Appearance17.Image = My.Resources.Resources.Console16
        UltraExplorerBarItem16.Settings.AppearancesSmall.Appearance = Appearance17
        UltraExplorerBarItem16.Text = "Console Type"
        UltraExplorerBarItem17.Key = "Indoor16"
        Appearance18.Image = My.Resources.Resources.FSDirect16
        UltraExplorerBarItem17.Settings.AppearancesSmall.Appearance = Appearance18
        UltraExplorerBarItem17.Text = "Large capacity Floor Standing Direct Blow"
        UltraExplorerBarItem18.Key = "Indoor17"
        Appearance19.Image = My.Resources.Resources.FSDuct16
        UltraExplorerBarItem18.Settings.AppearancesSmall.Appearance = Appearance19
        UltraExplorerBarItem18.Text = "Large capacity Floor Standing Duct"
        UltraExplorerBarItem19.Key = "Indoor14"
        Appearance20.Image = My.Resources.Resources.FAIntake16
        UltraExplorerBarItem19.Settings.AppearancesSmall.Appearance = Appearance20
        UltraExplorerBarItem19.Text = "Fresh Air Intake Indoor Unit"
        UltraExplorerBarItem20.Key = "Indoor18"
        Appearance21.Image = My.Resources.Resources.UCKitchen16
        UltraExplorerBarItem20.Settings.AppearancesSmall.Appearance = Appearance21
        UltraExplorerBarItem20.Text = "Under Ceiling Type for Kitchen"
        UltraExplorerBarItem21.Key = "Indoor24"
        Appearance22.Image = My.Resources.Resources.DX_coil16
        UltraExplorerBarItem21.Settings.AppearancesSmall.Appearance = Appearance22
        UltraExplorerBarItem21.Text = "Air to Air Heat exchanger with DX-coil"
        UltraExplorerBarItem22.Key = "Indoor27"
        Appearance23.Image = My.Resources.Resources.HWM16
        UltraExplorerBarItem22.Settings.AppearancesSmall.Appearance = Appearance23
        UltraExplorerBarItem22.Text = "Hot Water Module"
        UltraExplorerBarItem23.Key = "Indoor28"
        Appearance24.Image = My.Resources.Resources.VerticalDuct
        UltraExplorerBarItem23.Settings.AppearancesSmall.Appearance = Appearance24
        UltraExplorerBarItem23.Text = "Vertical fan coil type"
        UltraExplorerBarItem24.Key = "Indoor31"
        Appearance25.Image = My.Resources.Resources.VerticalAHU
        UltraExplorerBarItem24.Settings.AppearancesSmall.Appearance = Appearance25
        UltraExplorerBarItem24.Text = "Vertical Air Handling Unit"
        UltraExplorerBarItem25.Key = "Indoor29"
        Appearance26.Image = My.Resources.Resources.DxIFRA16
        UltraExplorerBarItem25.Settings.AppearancesSmall.Appearance = Appearance26
        UltraExplorerBarItem25.Text = "Dx-Interface RA control type"
        UltraExplorerBarItem26.Key = "Indoor30"
        Appearance27.Image = My.Resources.Resources.DxIF0to10_16
        UltraExplorerBarItem26.Settings.AppearancesSmall.Appearance = Appearance27
        UltraExplorerBarItem26.Text = "Dx-Interface 0-10V type"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1, UltraExplorerBarItem2, UltraExplorerBarItem3, UltraExplorerBarItem4, UltraExplorerBarItem5, UltraExplorerBarItem6, UltraExplorerBarItem7, UltraExplorerBarItem8, UltraExplorerBarItem9, UltraExplorerBarItem10, UltraExplorerBarItem11, UltraExplorerBarItem12, UltraExplorerBarItem13, UltraExplorerBarItem14, UltraExplorerBarItem15, UltraExplorerBarItem16, UltraExplorerBarItem17, UltraExplorerBarItem18, UltraExplorerBarItem19, UltraExplorerBarItem20, UltraExplorerBarItem21, UltraExplorerBarItem22, UltraExplorerBarItem23, UltraExplorerBarItem24, UltraExplorerBarItem25, UltraExplorerBarItem26})
        UltraExplorerBarGroup1.Key = "Indoor"
        UltraExplorerBarGroup1.Text = "Indoor"
        UltraExplorerBarItem27.Key = "Branch02"
        Appearance28.Image = My.Resources.Resources.y_joint16
        UltraExplorerBarItem27.Settings.AppearancesSmall.Appearance = Appearance28
        UltraExplorerBarItem27.Text = "Y-Shape Branching Joint"
        UltraExplorerBarItem28.Key = "Branch04"
        Appearance29.Image = My.Resources.Resources._4jointheader16
        UltraExplorerBarItem28.Settings.AppearancesSmall.Appearance = Appearance29
        UltraExplorerBarItem28.Text = "4-Branching Header"
        UltraExplorerBarItem29.Key = "Branch08"
        Appearance30.Image = My.Resources.Resources._8jointheader16
        UltraExplorerBarItem29.Settings.AppearancesSmall.Appearance = Appearance30
        UltraExplorerBarItem29.Text = "8-Branching Header"
        UltraExplorerBarGroup2.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem27, UltraExplorerBarItem28, UltraExplorerBarItem29})
        UltraExplorerBarGroup2.Key = "Branch"
        UltraExplorerBarGroup2.Text = "Branch"
        UltraExplorerBarItem30.Key = "FSUnit01"
        Appearance31.Image = My.Resources.Resources.fsunit16
        UltraExplorerBarItem30.Settings.AppearancesSmall.Appearance = Appearance31
        UltraExplorerBarItem30.Text = "FS-Unit"
        UltraExplorerBarItem31.Key = "FSUnit04"
        Appearance32.Image = My.Resources.Resources.fsunit_4_16
        UltraExplorerBarItem31.Settings.AppearancesSmall.Appearance = Appearance32
        UltraExplorerBarItem31.Text = "Multi port FS (4-Branching)"
        UltraExplorerBarItem32.Key = "FSUnit06"
        Appearance33.Image = My.Resources.Resources.fsunit_6_16
        UltraExplorerBarItem32.Settings.AppearancesSmall.Appearance = Appearance33
        UltraExplorerBarItem32.Text = "Multi port FS (6-Branching)"
        UltraExplorerBarItem33.Key = "FSUnit01LongPipe"
        Appearance34.Image = My.Resources.Resources.fsunit_LongPipe16
        UltraExplorerBarItem33.Settings.AppearancesSmall.Appearance = Appearance34
        UltraExplorerBarItem33.Text = "Single port FS (long piping)"
        UltraExplorerBarGroup3.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem30, UltraExplorerBarItem31, UltraExplorerBarItem32, UltraExplorerBarItem33})
        UltraExplorerBarGroup3.Key = "Other"
        UltraExplorerBarGroup3.Text = "Other"
        Me.EquipmentExplorerBar.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1, UltraExplorerBarGroup2, UltraExplorerBarGroup3})
        Me.EquipmentExplorerBar.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        Me.EquipmentExplorerBar.Location = New System.Drawing.Point(0, 0)
        Me.EquipmentExplorerBar.Name = "EquipmentExplorerBar"
        Me.EquipmentExplorerBar.SettingsKey = "SimpleDrawWindow.EquipmentExplorerBar"
        Me.EquipmentExplorerBar.ShowDefaultContextMenu = False
        Me.EquipmentExplorerBar.Size = New System.Drawing.Size(175, 445)
        Me.EquipmentExplorerBar.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox
        Me.EquipmentExplorerBar.TabIndex = 74
        Me.EquipmentExplorerBar.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'SheetPanel
        '
        Me.SheetPanel.Controls.Add(Me.SheetTabControl)
        Me.SheetPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SheetPanel.Location = New System.Drawing.Point(473, 0)
        Me.SheetPanel.Name = "SheetPanel"
        Me.SheetPanel.Size = New System.Drawing.Size(319, 445)
        Me.SheetPanel.TabIndex = 73
        Me.SheetPanel.Visible = False
        '
        'SheetTabControl
        '
        Me.SheetTabControl.Controls.Add(Me.TabPage5)
        Me.SheetTabControl.Controls.Add(Me.TabPage6)
        Me.SheetTabControl.Controls.Add(Me.TabPage3)
        Me.SheetTabControl.Controls.Add(Me.TabPage4)
        Me.SheetTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SheetTabControl.Location = New System.Drawing.Point(0, 0)
        Me.SheetTabControl.Multiline = True
        Me.SheetTabControl.Name = "SheetTabControl"
        Me.SheetTabControl.SelectedIndex = 0
        Me.SheetTabControl.Size = New System.Drawing.Size(319, 445)
        Me.SheetTabControl.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.OutdoorSheet)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(311, 419)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "室外機一覧"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.ConnectedSheet)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(311, 419)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "室内機一覧"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.OutdoorUnitSheet)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(311, 419)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "室外機データ"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'OutdoorUnitSheet
        '
        Me.OutdoorUnitSheet.AllowDragDropRange = False
        Me.OutdoorUnitSheet.AllowDropDown = False
        Me.OutdoorUnitSheet.Data = CType(resources.GetObject("OutdoorUnitSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorUnitSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorUnitSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager3.Resource = Nothing
        Me.OutdoorUnitSheet.MessageManager = MessageManager3
        Me.OutdoorUnitSheet.Name = "OutdoorUnitSheet"
        Me.OutdoorUnitSheet.Size = New System.Drawing.Size(311, 419)
        Me.OutdoorUnitSheet.SortEnabled = False
        Me.OutdoorUnitSheet.SortKey = -1
        Me.OutdoorUnitSheet.SortKeyCompare = ColumnCompare3
        Me.OutdoorUnitSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorUnitSheet.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.IndoorDataSheet)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(311, 419)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "室内機データ"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'IndoorDataSheet
        '
        Me.IndoorDataSheet.AllowDragDropRange = False
        Me.IndoorDataSheet.AllowDropDown = False
        Me.IndoorDataSheet.Data = CType(resources.GetObject("IndoorDataSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorDataSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorDataSheet.Location = New System.Drawing.Point(0, 0)
        MessageManager4.Resource = Nothing
        Me.IndoorDataSheet.MessageManager = MessageManager4
        Me.IndoorDataSheet.Name = "IndoorDataSheet"
        Me.IndoorDataSheet.Size = New System.Drawing.Size(311, 419)
        Me.IndoorDataSheet.SortEnabled = False
        Me.IndoorDataSheet.SortKey = -1
        Me.IndoorDataSheet.SortKeyCompare = ColumnCompare4
        Me.IndoorDataSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.IndoorDataSheet.TabIndex = 1
        '
        'DebugToolStrip
        '
        Me.DebugToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.DebugToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PipingToolStripButton, Me.WiringToolStripButton, Me.BlueprintToolStripButton, Me.SystemToolStripButton, Me.AnnotationToolStripButton, Me.AnnotationAllToolStripButton, Me.SystemListToolStripButton, Me.OutdoorListToolStripButton, Me.IndoorListToolStripButton})
        Me.DebugToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.DebugToolStrip.Name = "DebugToolStrip"
        Me.DebugToolStrip.Size = New System.Drawing.Size(768, 25)
        Me.DebugToolStrip.TabIndex = 3
        '
        'PipingToolStripButton
        '
        Me.PipingToolStripButton.Image = CType(resources.GetObject("PipingToolStripButton.Image"), System.Drawing.Image)
        Me.PipingToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PipingToolStripButton.Name = "PipingToolStripButton"
        Me.PipingToolStripButton.Size = New System.Drawing.Size(64, 22)
        Me.PipingToolStripButton.Text = "配管図"
        '
        'WiringToolStripButton
        '
        Me.WiringToolStripButton.Image = CType(resources.GetObject("WiringToolStripButton.Image"), System.Drawing.Image)
        Me.WiringToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WiringToolStripButton.Name = "WiringToolStripButton"
        Me.WiringToolStripButton.Size = New System.Drawing.Size(64, 22)
        Me.WiringToolStripButton.Text = "配線図"
        '
        'BlueprintToolStripButton
        '
        Me.BlueprintToolStripButton.Image = CType(resources.GetObject("BlueprintToolStripButton.Image"), System.Drawing.Image)
        Me.BlueprintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BlueprintToolStripButton.Name = "BlueprintToolStripButton"
        Me.BlueprintToolStripButton.Size = New System.Drawing.Size(52, 22)
        Me.BlueprintToolStripButton.Text = "図面"
        '
        'SystemToolStripButton
        '
        Me.SystemToolStripButton.Image = CType(resources.GetObject("SystemToolStripButton.Image"), System.Drawing.Image)
        Me.SystemToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SystemToolStripButton.Name = "SystemToolStripButton"
        Me.SystemToolStripButton.Size = New System.Drawing.Size(64, 22)
        Me.SystemToolStripButton.Text = "通信図"
        '
        'AnnotationToolStripButton
        '
        Me.AnnotationToolStripButton.Image = CType(resources.GetObject("AnnotationToolStripButton.Image"), System.Drawing.Image)
        Me.AnnotationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AnnotationToolStripButton.Name = "AnnotationToolStripButton"
        Me.AnnotationToolStripButton.Size = New System.Drawing.Size(100, 22)
        Me.AnnotationToolStripButton.Text = "一覧（個別）"
        '
        'AnnotationAllToolStripButton
        '
        Me.AnnotationAllToolStripButton.Image = CType(resources.GetObject("AnnotationAllToolStripButton.Image"), System.Drawing.Image)
        Me.AnnotationAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AnnotationAllToolStripButton.Name = "AnnotationAllToolStripButton"
        Me.AnnotationAllToolStripButton.Size = New System.Drawing.Size(100, 22)
        Me.AnnotationAllToolStripButton.Text = "一覧（全体）"
        '
        'SystemListToolStripButton
        '
        Me.SystemListToolStripButton.Image = CType(resources.GetObject("SystemListToolStripButton.Image"), System.Drawing.Image)
        Me.SystemListToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SystemListToolStripButton.Name = "SystemListToolStripButton"
        Me.SystemListToolStripButton.Size = New System.Drawing.Size(136, 22)
        Me.SystemListToolStripButton.Text = "システムデータ一覧"
        '
        'OutdoorListToolStripButton
        '
        Me.OutdoorListToolStripButton.Image = CType(resources.GetObject("OutdoorListToolStripButton.Image"), System.Drawing.Image)
        Me.OutdoorListToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutdoorListToolStripButton.Name = "OutdoorListToolStripButton"
        Me.OutdoorListToolStripButton.Size = New System.Drawing.Size(88, 22)
        Me.OutdoorListToolStripButton.Text = "室外機一覧"
        '
        'IndoorListToolStripButton
        '
        Me.IndoorListToolStripButton.Image = CType(resources.GetObject("IndoorListToolStripButton.Image"), System.Drawing.Image)
        Me.IndoorListToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IndoorListToolStripButton.Name = "IndoorListToolStripButton"
        Me.IndoorListToolStripButton.Size = New System.Drawing.Size(88, 22)
        Me.IndoorListToolStripButton.Text = "室内機一覧"
        '
        'OutdoorToolStrip
        '
        Me.OutdoorToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.OutdoorToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OutdoorTypeToolStripLabel, Me.OutdoorTypeToolStripComboBox})
        Me.OutdoorToolStrip.Location = New System.Drawing.Point(3, 76)
        Me.OutdoorToolStrip.Name = "OutdoorToolStrip"
        Me.OutdoorToolStrip.Size = New System.Drawing.Size(224, 26)
        Me.OutdoorToolStrip.TabIndex = 4
        '
        'OutdoorTypeToolStripLabel
        '
        Me.OutdoorTypeToolStripLabel.Name = "OutdoorTypeToolStripLabel"
        Me.OutdoorTypeToolStripLabel.Size = New System.Drawing.Size(60, 23)
        Me.OutdoorTypeToolStripLabel.Text = "Outdoor:"
        '
        'OutdoorTypeToolStripComboBox
        '
        Me.OutdoorTypeToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OutdoorTypeToolStripComboBox.Name = "OutdoorTypeToolStripComboBox"
        Me.OutdoorTypeToolStripComboBox.SelectedValue = Nothing
        Me.OutdoorTypeToolStripComboBox.Size = New System.Drawing.Size(150, 26)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(111, 6)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(111, 6)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.Label1.CustomFormatter = CustomFormatter2
        Me.Label1.Location = New System.Drawing.Point(112, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(11, 12)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "%"
        Me.Label1.Value = "%"
        '
        'ComboBox1
        '
        Me.ComboBox1.DisplayMember = "1"
        Me.ComboBox1.Items.AddRange(New Object() {"25", "50", "75", "100", "125", "150", "175", "200"})
        Me.ComboBox1.Location = New System.Drawing.Point(32, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(76, 20)
        Me.ComboBox1.TabIndex = 47
        Me.ComboBox1.ValueMember = "1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(128, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 46
        Me.Button1.Text = "+"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(8, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 20)
        Me.Button2.TabIndex = 45
        Me.Button2.Text = "-"
        '
        'SimpleDrawWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Location = New System.Drawing.Point(0, 216)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "SimpleDrawWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SimpleDraw"
        Me.Title = "SimpleDraw"
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.DesignDrawPanel.ResumeLayout(False)
        CType(Me.EquipmentExplorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SheetPanel.ResumeLayout(False)
        Me.SheetTabControl.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.OutdoorUnitSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.IndoorDataSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DebugToolStrip.ResumeLayout(False)
        Me.DebugToolStrip.PerformLayout()
        Me.OutdoorToolStrip.ResumeLayout(False)
        Me.OutdoorToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
