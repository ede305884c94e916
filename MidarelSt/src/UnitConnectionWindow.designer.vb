Imports System.ComponentModel
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Globalization
Imports VALRIVIA.Framework.Globalization.Formatter

Partial Class UnitConnectionWindow
    Inherits WizardWindow

#Region " Windows フォーム デザイナで必要です。 "

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitConnectionWindow))
        Dim _SheetMessageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim _SheetColumnCompare As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim _CustomFormatter As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _SheetMessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim _SheetColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim _CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _SheetMessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim _SheetColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim _CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim _CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.IndoorUnitPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.Panel3 = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.SelectableSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.SelectableLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.Panel2 = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.ConnectedSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.ConnectedLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.AddButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.DeleteButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton()
        Me.OutdoorListPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.OutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.OutdoorListLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.OutdoorTempPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.HeatNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown()
        Me.CoolNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown()
        Me.TempratureLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CoolingDBLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.HeatingWBLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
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
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.BackIndoorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.NextUnitConnectionDrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextCentralControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextPrintSysmteCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EditToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MultiCopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolBarToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.IndoorUnitPanel.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.SelectableSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutdoorListPanel.SuspendLayout()
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutdoorTempPanel.SuspendLayout()
        CType(Me.HeatNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CoolNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusBar)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorUnitPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OutdoorListPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OutdoorTempPanel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 500)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 573)
        Me.ToolStripContainer1.TabIndex = 34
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
        Me.MasterStatusBar.TabIndex = 0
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
        'IndoorUnitPanel
        '
        Me.IndoorUnitPanel.Controls.Add(Me.Panel3)
        Me.IndoorUnitPanel.Controls.Add(Me.Splitter3)
        Me.IndoorUnitPanel.Controls.Add(Me.Panel2)
        Me.IndoorUnitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorUnitPanel.Location = New System.Drawing.Point(0, 244)
        Me.IndoorUnitPanel.Name = "IndoorUnitPanel"
        Me.IndoorUnitPanel.Size = New System.Drawing.Size(792, 256)
        Me.IndoorUnitPanel.TabIndex = 33
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.SelectableSheet)
        Me.Panel3.Controls.Add(Me.SelectableLabel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(428, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(364, 256)
        Me.Panel3.TabIndex = 30
        '
        'SelectableSheet
        '
        Me.SelectableSheet.AllowDragDropRange = False
        Me.SelectableSheet.AllowDrop = True
        Me.SelectableSheet.AllowDropDown = False
        Me.SelectableSheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectableSheet.Data = CType(resources.GetObject("SelectableSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SelectableSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.ColumnHeader)
        Me.SelectableSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.CornerHeader)
        Me.SelectableSheet.Location = New System.Drawing.Point(4, 31)
        _SheetMessageManager.Resource = Nothing
        Me.SelectableSheet.MessageManager = _SheetMessageManager
        Me.SelectableSheet.Name = "SelectableSheet"
        Me.SelectableSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.OutdoorUnitConnection
        Me.SelectableSheet.Size = New System.Drawing.Size(356, 221)
        Me.SelectableSheet.SortEnabled = False
        Me.SelectableSheet.SortKey = -1
        Me.SelectableSheet.SortKeyCompare = _SheetColumnCompare
        Me.SelectableSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SelectableSheet.TabIndex = 1
        '
        'SelectableLabel
        '
        Me.SelectableLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectableLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter.FormatPattern = ""
        Me.SelectableLabel.CustomFormatter = _CustomFormatter
        Me.SelectableLabel.Location = New System.Drawing.Point(4, 4)
        Me.SelectableLabel.Name = "SelectableLabel"
        Me.SelectableLabel.Size = New System.Drawing.Size(356, 24)
        Me.SelectableLabel.TabIndex = 20
        Me.SelectableLabel.Text = "Selectable Indoor Units"
        Me.SelectableLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SelectableLabel.Value = "Selectable Indoor Units"
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(424, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(4, 256)
        Me.Splitter3.TabIndex = 29
        Me.Splitter3.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ConnectedSheet)
        Me.Panel2.Controls.Add(Me.ConnectedLabel)
        Me.Panel2.Controls.Add(Me.AddButton)
        Me.Panel2.Controls.Add(Me.DeleteButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(424, 256)
        Me.Panel2.TabIndex = 22
        '
        'ConnectedSheet
        '
        Me.ConnectedSheet.AllowDragDropRange = False
        Me.ConnectedSheet.AllowDrop = True
        Me.ConnectedSheet.AllowDropDown = False
        Me.ConnectedSheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConnectedSheet.Data = CType(resources.GetObject("ConnectedSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectedSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.ColumnHeader)
        Me.ConnectedSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.CornerHeader)
        Me.ConnectedSheet.Location = New System.Drawing.Point(4, 31)
        _SheetMessageManager2.Resource = Nothing
        Me.ConnectedSheet.MessageManager = _SheetMessageManager2
        Me.ConnectedSheet.Name = "ConnectedSheet"
        Me.ConnectedSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.IndoorUnitConnection
        Me.ConnectedSheet.Size = New System.Drawing.Size(356, 221)
        Me.ConnectedSheet.SortEnabled = False
        Me.ConnectedSheet.SortKey = -1
        Me.ConnectedSheet.SortKeyCompare = _SheetColumnCompare2
        Me.ConnectedSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.ConnectedSheet.TabIndex = 0
        '
        'ConnectedLabel
        '
        Me.ConnectedLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConnectedLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter2.FormatPattern = ""
        Me.ConnectedLabel.CustomFormatter = _CustomFormatter2
        Me.ConnectedLabel.Location = New System.Drawing.Point(4, 4)
        Me.ConnectedLabel.Name = "ConnectedLabel"
        Me.ConnectedLabel.Size = New System.Drawing.Size(356, 24)
        Me.ConnectedLabel.TabIndex = 20
        Me.ConnectedLabel.Text = "Connected Indoor Units"
        Me.ConnectedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ConnectedLabel.Value = "Connected Indoor Units"
        '
        'AddButton
        '
        Me.AddButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.AddButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AddButton.Location = New System.Drawing.Point(376, 89)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(40, 40)
        Me.AddButton.TabIndex = 18
        Me.AddButton.Text = "<<"
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.DeleteButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DeleteButton.Location = New System.Drawing.Point(376, 145)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(40, 40)
        Me.DeleteButton.TabIndex = 19
        Me.DeleteButton.Text = ">>"
        '
        'OutdoorListPanel
        '
        Me.OutdoorListPanel.Controls.Add(Me.OutdoorSheet)
        Me.OutdoorListPanel.Controls.Add(Me.OutdoorListLabel)
        Me.OutdoorListPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutdoorListPanel.Location = New System.Drawing.Point(0, 76)
        Me.OutdoorListPanel.Name = "OutdoorListPanel"
        Me.OutdoorListPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.OutdoorListPanel.Size = New System.Drawing.Size(792, 168)
        Me.OutdoorListPanel.TabIndex = 31
        '
        'OutdoorSheet
        '
        Me.OutdoorSheet.AllowDragDropRange = False
        Me.OutdoorSheet.AllowDropDown = False
        Me.OutdoorSheet.Data = CType(resources.GetObject("OutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorSheet.Location = New System.Drawing.Point(3, 27)
        _SheetMessageManager3.Resource = Nothing
        Me.OutdoorSheet.MessageManager = _SheetMessageManager3
        Me.OutdoorSheet.Name = "OutdoorSheet"
        Me.OutdoorSheet.Size = New System.Drawing.Size(786, 138)
        Me.OutdoorSheet.SortEnabled = False
        Me.OutdoorSheet.SortKey = -1
        Me.OutdoorSheet.SortKeyCompare = _SheetColumnCompare3
        Me.OutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorSheet.TabIndex = 0
        '
        'OutdoorListLabel
        '
        Me.OutdoorListLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter3.FormatPattern = ""
        Me.OutdoorListLabel.CustomFormatter = _CustomFormatter3
        Me.OutdoorListLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutdoorListLabel.Location = New System.Drawing.Point(3, 3)
        Me.OutdoorListLabel.Name = "OutdoorListLabel"
        Me.OutdoorListLabel.Size = New System.Drawing.Size(786, 24)
        Me.OutdoorListLabel.TabIndex = 14
        Me.OutdoorListLabel.Text = "Outdoor Unit List"
        Me.OutdoorListLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OutdoorListLabel.Value = "Outdoor Unit List"
        '
        'OutdoorTempPanel
        '
        Me.OutdoorTempPanel.Controls.Add(Me.HeatNumericUpDown)
        Me.OutdoorTempPanel.Controls.Add(Me.CoolNumericUpDown)
        Me.OutdoorTempPanel.Controls.Add(Me.TempratureLabel)
        Me.OutdoorTempPanel.Controls.Add(Me.CoolingDBLabel)
        Me.OutdoorTempPanel.Controls.Add(Me.HeatingWBLabel)
        Me.OutdoorTempPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutdoorTempPanel.Location = New System.Drawing.Point(0, 0)
        Me.OutdoorTempPanel.Name = "OutdoorTempPanel"
        Me.OutdoorTempPanel.Size = New System.Drawing.Size(792, 76)
        Me.OutdoorTempPanel.TabIndex = 28
        '
        'HeatNumericUpDown
        '
        Me.HeatNumericUpDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        _CustomFormatter4.FormatPattern = ""
        Me.HeatNumericUpDown.CustomFormatter = _CustomFormatter4
        Me.HeatNumericUpDown.DecimalPlaces = 1
        Me.HeatNumericUpDown.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HeatNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.HeatNumericUpDown.Location = New System.Drawing.Point(462, 35)
        Me.HeatNumericUpDown.Name = "HeatNumericUpDown"
        Me.HeatNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HeatNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.HeatNumericUpDown.Size = New System.Drawing.Size(140, 31)
        Me.HeatNumericUpDown.TabIndex = 15
        Me.HeatNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CoolNumericUpDown
        '
        Me.CoolNumericUpDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        _CustomFormatter5.FormatPattern = ""
        Me.CoolNumericUpDown.CustomFormatter = _CustomFormatter5
        Me.CoolNumericUpDown.DecimalPlaces = 1
        Me.CoolNumericUpDown.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CoolNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CoolNumericUpDown.Location = New System.Drawing.Point(160, 35)
        Me.CoolNumericUpDown.Name = "CoolNumericUpDown"
        Me.CoolNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CoolNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.CoolNumericUpDown.Size = New System.Drawing.Size(140, 31)
        Me.CoolNumericUpDown.TabIndex = 14
        Me.CoolNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TempratureLabel
        '
        Me.TempratureLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TempratureLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter6.FormatPattern = ""
        Me.TempratureLabel.CustomFormatter = _CustomFormatter6
        Me.TempratureLabel.Location = New System.Drawing.Point(4, 4)
        Me.TempratureLabel.Name = "TempratureLabel"
        Me.TempratureLabel.Size = New System.Drawing.Size(784, 24)
        Me.TempratureLabel.TabIndex = 9
        Me.TempratureLabel.Text = "Outdoor Temperature Infomation"
        Me.TempratureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TempratureLabel.Value = "Outdoor Temperature Infomation"
        '
        'CoolingDBLabel
        '
        Me.CoolingDBLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter7.FormatPattern = ""
        Me.CoolingDBLabel.CustomFormatter = _CustomFormatter7
        Me.CoolingDBLabel.Location = New System.Drawing.Point(4, 32)
        Me.CoolingDBLabel.Name = "CoolingDBLabel"
        Me.CoolingDBLabel.Size = New System.Drawing.Size(150, 40)
        Me.CoolingDBLabel.TabIndex = 10
        Me.CoolingDBLabel.Text = "Cooling DB(℃)"
        Me.CoolingDBLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CoolingDBLabel.Value = "Cooling DB(℃)"
        '
        'HeatingWBLabel
        '
        Me.HeatingWBLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _CustomFormatter8.FormatPattern = ""
        Me.HeatingWBLabel.CustomFormatter = _CustomFormatter8
        Me.HeatingWBLabel.Location = New System.Drawing.Point(306, 32)
        Me.HeatingWBLabel.Name = "HeatingWBLabel"
        Me.HeatingWBLabel.Size = New System.Drawing.Size(150, 40)
        Me.HeatingWBLabel.TabIndex = 12
        Me.HeatingWBLabel.Text = "Heating WB(℃)"
        Me.HeatingWBLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HeatingWBLabel.Value = "Heating WB(℃)"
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
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(213, 6)
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Outdoor Unit"
        '
        'OperationEditToolStripMenuItem
        '
        Me.OperationEditToolStripMenuItem.Image = My.Resources.Resources.Edit16
        Me.OperationEditToolStripMenuItem.Name = "OperationEditToolStripMenuItem"
        Me.OperationEditToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationEditToolStripMenuItem.Text = "Edit Outdoor Unit"
        '
        'OperationCopyToolStripMenuItem
        '
        Me.OperationCopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyToolStripMenuItem.Name = "OperationCopyToolStripMenuItem"
        Me.OperationCopyToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationCopyToolStripMenuItem.Text = "&Copy Outdoor Unit"
        '
        'OperationMultiCopyToolStripMenuItem
        '
        Me.OperationMultiCopyToolStripMenuItem.Image = My.Resources.Resources.MultiCopy16
        Me.OperationMultiCopyToolStripMenuItem.Name = "OperationMultiCopyToolStripMenuItem"
        Me.OperationMultiCopyToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationMultiCopyToolStripMenuItem.Text = "Multi Copy Outdoor Unit"
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "Delete Outdoor Unit"
        '
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(213, 6)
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
        'OperationToolStripSeparator3
        '
        Me.OperationToolStripSeparator3.Name = "OperationToolStripSeparator3"
        Me.OperationToolStripSeparator3.Size = New System.Drawing.Size(213, 6)
        '
        'OperationUndoToolStripMenuItem
        '
        Me.OperationUndoToolStripMenuItem.Image = My.Resources.Resources.Undo16
        Me.OperationUndoToolStripMenuItem.Name = "OperationUndoToolStripMenuItem"
        Me.OperationUndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.OperationUndoToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.OperationUndoToolStripMenuItem.Text = "&Undo"
        '
        'OperationRedoToolStripMenuItem
        '
        Me.OperationRedoToolStripMenuItem.Image = My.Resources.Resources.Redo16
        Me.OperationRedoToolStripMenuItem.Name = "OperationRedoToolStripMenuItem"
        Me.OperationRedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.OperationRedoToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.BackToolStripSplitButton, Me.NextToolStripSplitButton, Me.ToolBarToolStripSeparator2, Me.CreateToolStripButton, Me.EditToolStripButton, Me.CopyToolStripButton, Me.MultiCopyToolStripButton, Me.ToolBarToolStripSeparator3, Me.DeleteToolStripButton, Me.ToolBarToolStripSeparator4, Me.UpToolStripButton, Me.DownToolStripButton, Me.ToolBarToolStripSeparator5, Me.UndoToolStripButton, Me.RedoToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(336, 25)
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
        Me.SaveToolStripButton.ToolTipText = "Save"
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
        Me.BackToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackIndoorListToolStripMenuItem})
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.BackToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'BackIndoorListToolStripMenuItem
        '
        Me.BackIndoorListToolStripMenuItem.CheckOnClick = True
        Me.BackIndoorListToolStripMenuItem.Name = "BackIndoorListToolStripMenuItem"
        Me.BackIndoorListToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.BackIndoorListToolStripMenuItem.Text = "Indoor Unit List"
        '
        'NextToolStripSplitButton
        '
        Me.NextToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NextUnitConnectionDrawToolStripMenuItem, Me.NextCentralControllerToolStripMenuItem, Me.NextPrintSysmteCheckToolStripMenuItem})
        Me.NextToolStripSplitButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.NextToolStripSplitButton.Name = "NextToolStripSplitButton"
        Me.NextToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.NextToolStripSplitButton.Text = "ToolStripSplitButton1"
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
        'ToolBarToolStripSeparator3
        '
        Me.ToolBarToolStripSeparator3.Name = "ToolBarToolStripSeparator3"
        Me.ToolBarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'ToolBarToolStripSeparator4
        '
        Me.ToolBarToolStripSeparator4.Name = "ToolBarToolStripSeparator4"
        Me.ToolBarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'ToolBarToolStripSeparator5
        '
        Me.ToolBarToolStripSeparator5.Name = "ToolBarToolStripSeparator5"
        Me.ToolBarToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        'UnitConnectionWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MainStatusStrip = Me.MasterStatusBar
        Me.MainToolStrip = Me.MasterToolStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "UnitConnectionWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indoor Unit to Outdoor Unit Connection & Infomation"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.IndoorUnitPanel.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.SelectableSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutdoorListPanel.ResumeLayout(False)
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutdoorTempPanel.ResumeLayout(False)
        CType(Me.HeatNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CoolNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
