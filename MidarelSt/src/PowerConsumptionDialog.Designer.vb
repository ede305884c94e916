<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PowerConsumptionDialog
    Inherits BaseWindow

    'フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PowerConsumptionDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager6 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager5 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare5 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim ColumnCompare6 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager7 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare7 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MainTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
        Me.ConditionTabPage = New System.Windows.Forms.TabPage
        Me.OutdoorTypeComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.PatternComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.ConditionSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.AddButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.RemoveButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.ComparableOutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.SelectedOutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.TemperatureTabPage = New System.Windows.Forms.TabPage
        Me.HeatingOperatingTimeGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.HeatingOperationTimeSheet = New VALRIVIA.Framework.UI.Forms.Control.BasicSheet
        Me.HeatingSettingSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.CoolingOperatingTimeGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.CoolingOperationTimeSheet = New VALRIVIA.Framework.UI.Forms.Control.BasicSheet
        Me.CoolingSettingSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpertionOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OutputToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.ConditionTabPage.SuspendLayout()
        CType(Me.ConditionSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComparableOutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectedOutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TemperatureTabPage.SuspendLayout()
        Me.HeatingOperatingTimeGroupBox.SuspendLayout()
        CType(Me.HeatingOperationTimeSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeatingSettingSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CoolingOperatingTimeGroupBox.SuspendLayout()
        CType(Me.CoolingOperationTimeSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CoolingSettingSheet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(774, 600)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(774, 673)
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
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(774, 22)
        Me.MasterStatusBar.TabIndex = 0
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.ConditionTabPage)
        Me.MainTabControl.Controls.Add(Me.TemperatureTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Location = New System.Drawing.Point(5, 5)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(764, 590)
        Me.MainTabControl.TabIndex = 0
        '
        'ConditionTabPage
        '
        Me.ConditionTabPage.Controls.Add(Me.OutdoorTypeComboBox)
        Me.ConditionTabPage.Controls.Add(Me.PatternComboBox)
        Me.ConditionTabPage.Controls.Add(Me.ConditionSheet)
        Me.ConditionTabPage.Controls.Add(Me.AddButton)
        Me.ConditionTabPage.Controls.Add(Me.RemoveButton)
        Me.ConditionTabPage.Controls.Add(Me.ComparableOutdoorSheet)
        Me.ConditionTabPage.Controls.Add(Me.SelectedOutdoorSheet)
        Me.ConditionTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ConditionTabPage.Name = "ConditionTabPage"
        Me.ConditionTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ConditionTabPage.Size = New System.Drawing.Size(756, 564)
        Me.ConditionTabPage.TabIndex = 0
        Me.ConditionTabPage.Text = "Condition"
        Me.ConditionTabPage.UseVisualStyleBackColor = True
        '
        'OutdoorTypeComboBox
        '
        Me.OutdoorTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OutdoorTypeComboBox.FormattingEnabled = True
        Me.OutdoorTypeComboBox.Location = New System.Drawing.Point(328, 122)
        Me.OutdoorTypeComboBox.Name = "OutdoorTypeComboBox"
        Me.OutdoorTypeComboBox.Size = New System.Drawing.Size(272, 20)
        Me.OutdoorTypeComboBox.TabIndex = 3
        '
        'PatternComboBox
        '
        Me.PatternComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PatternComboBox.FormattingEnabled = True
        Me.PatternComboBox.Location = New System.Drawing.Point(11, 11)
        Me.PatternComboBox.Name = "PatternComboBox"
        Me.PatternComboBox.Size = New System.Drawing.Size(272, 20)
        Me.PatternComboBox.TabIndex = 0
        '
        'ConditionSheet
        '
        Me.ConditionSheet.AllowDragDropRange = False
        Me.ConditionSheet.AllowDropDown = False
        Me.ConditionSheet.Data = CType(resources.GetObject("ConditionSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConditionSheet.Location = New System.Drawing.Point(11, 37)
        MessageManager1.Resource = Nothing
        Me.ConditionSheet.MessageManager = MessageManager1
        Me.ConditionSheet.Name = "ConditionSheet"
        Me.ConditionSheet.Size = New System.Drawing.Size(742, 79)
        Me.ConditionSheet.SortEnabled = False
        Me.ConditionSheet.SortKey = -1
        Me.ConditionSheet.SortKeyCompare = ColumnCompare1
        Me.ConditionSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.ConditionSheet.TabIndex = 1
        '
        'AddButton
        '
        Me.AddButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.AddButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AddButton.Location = New System.Drawing.Point(269, 300)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(40, 40)
        Me.AddButton.TabIndex = 5
        Me.AddButton.Text = "<<"
        '
        'RemoveButton
        '
        Me.RemoveButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.RemoveButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RemoveButton.Location = New System.Drawing.Point(269, 356)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(40, 40)
        Me.RemoveButton.TabIndex = 6
        Me.RemoveButton.Text = ">>"
        '
        'ComparableOutdoorSheet
        '
        Me.ComparableOutdoorSheet.AllowDragDropRange = True
        Me.ComparableOutdoorSheet.AllowDrop = True
        Me.ComparableOutdoorSheet.AllowDropDown = False
        Me.ComparableOutdoorSheet.Data = CType(resources.GetObject("ComparableOutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ComparableOutdoorSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.CellArea)
        Me.ComparableOutdoorSheet.Location = New System.Drawing.Point(328, 148)
        MessageManager6.Resource = Nothing
        Me.ComparableOutdoorSheet.MessageManager = MessageManager6
        Me.ComparableOutdoorSheet.Name = "ComparableOutdoorSheet"
        Me.ComparableOutdoorSheet.Size = New System.Drawing.Size(422, 388)
        Me.ComparableOutdoorSheet.SortEnabled = False
        Me.ComparableOutdoorSheet.SortKey = -1
        Me.ComparableOutdoorSheet.SortKeyCompare = ColumnCompare3
        Me.ComparableOutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.ComparableOutdoorSheet.TabIndex = 4
        '
        'SelectedOutdoorSheet
        '
        Me.SelectedOutdoorSheet.AllowDragDropRange = True
        Me.SelectedOutdoorSheet.AllowDrop = True
        Me.SelectedOutdoorSheet.AllowDropDown = False
        Me.SelectedOutdoorSheet.Data = CType(resources.GetObject("SelectedOutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SelectedOutdoorSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.CellArea)
        Me.SelectedOutdoorSheet.Location = New System.Drawing.Point(11, 122)
        MessageManager5.Resource = Nothing
        Me.SelectedOutdoorSheet.MessageManager = MessageManager5
        Me.SelectedOutdoorSheet.Name = "SelectedOutdoorSheet"
        Me.SelectedOutdoorSheet.Size = New System.Drawing.Size(240, 414)
        Me.SelectedOutdoorSheet.SortEnabled = False
        Me.SelectedOutdoorSheet.SortKey = -1
        Me.SelectedOutdoorSheet.SortKeyCompare = ColumnCompare2
        Me.SelectedOutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SelectedOutdoorSheet.TabIndex = 2
        '
        'TemperatureTabPage
        '
        Me.TemperatureTabPage.Controls.Add(Me.HeatingOperatingTimeGroupBox)
        Me.TemperatureTabPage.Controls.Add(Me.HeatingSettingSheet)
        Me.TemperatureTabPage.Controls.Add(Me.CoolingOperatingTimeGroupBox)
        Me.TemperatureTabPage.Controls.Add(Me.CoolingSettingSheet)
        Me.TemperatureTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TemperatureTabPage.Name = "TemperatureTabPage"
        Me.TemperatureTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TemperatureTabPage.Size = New System.Drawing.Size(756, 564)
        Me.TemperatureTabPage.TabIndex = 1
        Me.TemperatureTabPage.Text = "Temperature"
        Me.TemperatureTabPage.UseVisualStyleBackColor = True
        '
        'HeatingOperatingTimeGroupBox
        '
        Me.HeatingOperatingTimeGroupBox.Controls.Add(Me.HeatingOperationTimeSheet)
        Me.HeatingOperatingTimeGroupBox.Location = New System.Drawing.Point(10, 334)
        Me.HeatingOperatingTimeGroupBox.Name = "HeatingOperatingTimeGroupBox"
        Me.HeatingOperatingTimeGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.HeatingOperatingTimeGroupBox.Size = New System.Drawing.Size(731, 208)
        Me.HeatingOperatingTimeGroupBox.TabIndex = 25
        Me.HeatingOperatingTimeGroupBox.TabStop = False
        Me.HeatingOperatingTimeGroupBox.Text = "Heating Operating Time"
        '
        'HeatingOperationTimeSheet
        '
        Me.HeatingOperationTimeSheet.AllowDragDropRange = False
        Me.HeatingOperationTimeSheet.AllowDropDown = True
        Me.HeatingOperationTimeSheet.Data = CType(resources.GetObject("HeatingOperationTimeSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.HeatingOperationTimeSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeatingOperationTimeSheet.Location = New System.Drawing.Point(6, 18)
        Me.HeatingOperationTimeSheet.Name = "HeatingOperationTimeSheet"
        Me.HeatingOperationTimeSheet.Size = New System.Drawing.Size(719, 184)
        Me.HeatingOperationTimeSheet.SortEnabled = False
        Me.HeatingOperationTimeSheet.SortKey = -1
        Me.HeatingOperationTimeSheet.SortKeyCompare = ColumnCompare4
        Me.HeatingOperationTimeSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.HeatingOperationTimeSheet.TabIndex = 21
        Me.HeatingOperationTimeSheet.TransformEditor = False
        '
        'HeatingSettingSheet
        '
        Me.HeatingSettingSheet.AllowDragDropRange = False
        Me.HeatingSettingSheet.AllowDropDown = False
        Me.HeatingSettingSheet.Data = CType(resources.GetObject("HeatingSettingSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.HeatingSettingSheet.Location = New System.Drawing.Point(16, 287)
        MessageManager2.Resource = Nothing
        Me.HeatingSettingSheet.MessageManager = MessageManager2
        Me.HeatingSettingSheet.Name = "HeatingSettingSheet"
        Me.HeatingSettingSheet.Size = New System.Drawing.Size(734, 44)
        Me.HeatingSettingSheet.SortEnabled = False
        Me.HeatingSettingSheet.SortKey = -1
        Me.HeatingSettingSheet.SortKeyCompare = ColumnCompare5
        Me.HeatingSettingSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.HeatingSettingSheet.TabIndex = 24
        '
        'CoolingOperatingTimeGroupBox
        '
        Me.CoolingOperatingTimeGroupBox.Controls.Add(Me.CoolingOperationTimeSheet)
        Me.CoolingOperatingTimeGroupBox.Location = New System.Drawing.Point(10, 55)
        Me.CoolingOperatingTimeGroupBox.Name = "CoolingOperatingTimeGroupBox"
        Me.CoolingOperatingTimeGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.CoolingOperatingTimeGroupBox.Size = New System.Drawing.Size(731, 208)
        Me.CoolingOperatingTimeGroupBox.TabIndex = 23
        Me.CoolingOperatingTimeGroupBox.TabStop = False
        Me.CoolingOperatingTimeGroupBox.Text = "Cooling Operating Time"
        '
        'CoolingOperationTimeSheet
        '
        Me.CoolingOperationTimeSheet.AllowDragDropRange = False
        Me.CoolingOperationTimeSheet.AllowDropDown = True
        Me.CoolingOperationTimeSheet.Data = CType(resources.GetObject("CoolingOperationTimeSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.CoolingOperationTimeSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CoolingOperationTimeSheet.Location = New System.Drawing.Point(6, 18)
        Me.CoolingOperationTimeSheet.Name = "CoolingOperationTimeSheet"
        Me.CoolingOperationTimeSheet.Size = New System.Drawing.Size(719, 184)
        Me.CoolingOperationTimeSheet.SortEnabled = False
        Me.CoolingOperationTimeSheet.SortKey = -1
        Me.CoolingOperationTimeSheet.SortKeyCompare = ColumnCompare6
        Me.CoolingOperationTimeSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.CoolingOperationTimeSheet.TabIndex = 15
        Me.CoolingOperationTimeSheet.TransformEditor = False
        '
        'CoolingSettingSheet
        '
        Me.CoolingSettingSheet.AllowDragDropRange = False
        Me.CoolingSettingSheet.AllowDropDown = False
        Me.CoolingSettingSheet.Data = CType(resources.GetObject("CoolingSettingSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.CoolingSettingSheet.Location = New System.Drawing.Point(16, 9)
        MessageManager7.Resource = Nothing
        Me.CoolingSettingSheet.MessageManager = MessageManager7
        Me.CoolingSettingSheet.Name = "CoolingSettingSheet"
        Me.CoolingSettingSheet.Size = New System.Drawing.Size(734, 44)
        Me.CoolingSettingSheet.SortEnabled = False
        Me.CoolingSettingSheet.SortKey = -1
        Me.CoolingSettingSheet.SortKeyCompare = ColumnCompare7
        Me.CoolingSettingSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.CoolingSettingSheet.TabIndex = 22
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(774, 26)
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
        Me.FileExitToolStripMenuItem.Text = "&Close"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpertionOutputToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationCreateToolStripMenuItem, Me.OperationToolStripSeparator2, Me.OperationDeleteToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OpertionOutputToolStripMenuItem
        '
        Me.OpertionOutputToolStripMenuItem.Image = My.Resources.Resources.Download16
        Me.OpertionOutputToolStripMenuItem.Name = "OpertionOutputToolStripMenuItem"
        Me.OpertionOutputToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OpertionOutputToolStripMenuItem.Text = "&Output"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Pattern"
        '
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(159, 6)
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "&Delete Pattern"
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
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "&Contents Index"
        '
        'HelpToolStripSeparator1
        '
        Me.HelpToolStripSeparator1.Name = "HelpToolStripSeparator1"
        Me.HelpToolStripSeparator1.Size = New System.Drawing.Size(162, 6)
        '
        'HelpAboutToolStripMenuItem
        '
        Me.HelpAboutToolStripMenuItem.Name = "HelpAboutToolStripMenuItem"
        Me.HelpAboutToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.HelpAboutToolStripMenuItem.Text = "&About"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.OutputToolStripButton, Me.ToolBarToolStripSeparator2, Me.CreateToolStripButton, Me.DeleteToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(116, 25)
        Me.MasterToolStrip.TabIndex = 1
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
        'OutputToolStripButton
        '
        Me.OutputToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutputToolStripButton.Image = My.Resources.Resources.Download16
        Me.OutputToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutputToolStripButton.Name = "OutputToolStripButton"
        Me.OutputToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OutputToolStripButton.ToolTipText = "Output"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'CreateToolStripButton
        '
        Me.CreateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripButton.Image = My.Resources.Resources.New16
        Me.CreateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CreateToolStripButton.Name = "CreateToolStripButton"
        Me.CreateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CreateToolStripButton.Text = "Create"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "Delete"
        '
        'PowerConsumptionDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(774, 673)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PowerConsumptionDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seasonal Power Consumption"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.ConditionTabPage.ResumeLayout(False)
        CType(Me.ConditionSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComparableOutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectedOutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TemperatureTabPage.ResumeLayout(False)
        Me.HeatingOperatingTimeGroupBox.ResumeLayout(False)
        CType(Me.HeatingOperationTimeSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeatingSettingSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CoolingOperatingTimeGroupBox.ResumeLayout(False)
        CType(Me.CoolingOperationTimeSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CoolingSettingSheet, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents CoolingOperationTimeSheet As VALRIVIA.Framework.UI.Forms.Control.BasicSheet
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HeatingOperationTimeSheet As VALRIVIA.Framework.UI.Forms.Control.BasicSheet
    Friend WithEvents MainTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents ConditionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ComparableOutdoorSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SelectedOutdoorSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents TemperatureTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AddButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents RemoveButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OpertionOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutputToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConditionSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents HeatingOperatingTimeGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents HeatingSettingSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents CoolingOperatingTimeGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents CoolingSettingSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents PatternComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents OutdoorTypeComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox

End Class
