Partial Public Class SettingDialog
    Inherits BaseWindow

    '''<summary>
    '''デザイナー サポートに必要なメソッドです。 
    '''このメソッドの内容をコード エディターで変更しないでください。
    '''</summary>
    '''<remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager4 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter9 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter10 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter11 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter12 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter13 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter14 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim MessageManager5 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare5 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter15 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.UrlLinkTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.PipingSpecificGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.IndoorPipeLengthCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutdoorPipeLengthCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.PipingRuleCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.IndoorHeatingCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.IndoorCoolingCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.ApplyActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OKActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.MainTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DialogGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.ProjectMessageDialogCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.UnitMessageDialogCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.ViewSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.ViewSettingSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.OutdoorCheckGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.ConnectingMarginCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.ConnectingMarginLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.PriorityCoolingOnlyCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutdoorCorrectionCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.EquivalentFactorGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.EquivalentFactorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.EquivalentFactorNumericUpDown = New VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
        Me.EquivalentFactorUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.EquivalentFactorCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.IndoorCheckGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.IndoorCapacityCheckFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.IndoorCoolingCapacityCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.IndoorSensibleCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.HorsepowerCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.OutputGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.BasicTabControl1 = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
        Me.CadAndPdfTabPage = New System.Windows.Forms.TabPage
        Me.OutputCentralControllerGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputCentralControllerCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputLineTypeGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputLineTypeFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.OutputLineAllRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
        Me.OutputLinePipingRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
        Me.OutputLineWiringRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
        Me.OutputIndoorGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputIndoorHeatingCapacityCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorCoolingCapacityCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorTenantCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorFloorCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorPowerCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorModelCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorTypeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputIndoorNameCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputPipeGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputPipeLengthCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputPipeSizeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputOutdoorGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputOutdoorCentralCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputOutdoorPowerCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputOutdoorModelCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputOutdoorTypeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputOutdoorNameCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.TableTabPage = New System.Windows.Forms.TabPage
        Me.TableOutdoorGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.TableOutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.TableIndoorGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.TableIndoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.TableSystemGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.TableSystemSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.ShieldWireDrawingCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OutputActualSizeCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.ElectricalProtectionCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.DrawingGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.DrawingDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.DrawingFrameNameButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.DrawingFrameNameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.DrawingFrameNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DrawingNoTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.DrawingNameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.DrawingPropertyNameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
        Me.DrawingDateLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DrawingNoLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DrawingNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.DrawingPropertyNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.LocalDocumentGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.LocalDocumentSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.LocalDocumentFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.LocalDocumentDeleteButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.LocalDocumentEditButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.LocalDocumentAddButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.UrlLinkLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.PipingSpecificGroupBox.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.DialogGroupBox.SuspendLayout()
        Me.ViewSettingGroupBox.SuspendLayout()
        CType(Me.ViewSettingSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.OutdoorCheckGroupBox.SuspendLayout()
        Me.EquivalentFactorGroupBox.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.EquivalentFactorNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IndoorCheckGroupBox.SuspendLayout()
        Me.IndoorCapacityCheckFlowLayoutPanel.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.OutputGroupBox.SuspendLayout()
        Me.BasicTabControl1.SuspendLayout()
        Me.CadAndPdfTabPage.SuspendLayout()
        Me.OutputCentralControllerGroupBox.SuspendLayout()
        Me.OutputLineTypeGroupBox.SuspendLayout()
        Me.OutputLineTypeFlowLayoutPanel.SuspendLayout()
        Me.OutputIndoorGroupBox.SuspendLayout()
        Me.OutputPipeGroupBox.SuspendLayout()
        Me.OutputOutdoorGroupBox.SuspendLayout()
        Me.TableTabPage.SuspendLayout()
        Me.TableOutdoorGroupBox.SuspendLayout()
        CType(Me.TableOutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableIndoorGroupBox.SuspendLayout()
        CType(Me.TableIndoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableSystemGroupBox.SuspendLayout()
        CType(Me.TableSystemSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.DrawingGroupBox.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.LocalDocumentGroupBox.SuspendLayout()
        CType(Me.LocalDocumentSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LocalDocumentFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'UrlLinkTextBox
        '
        CustomFormatter1.FormatPattern = ""
        Me.UrlLinkTextBox.CustomFormatter = CustomFormatter1
        Me.UrlLinkTextBox.Location = New System.Drawing.Point(14, 30)
        Me.UrlLinkTextBox.Name = "UrlLinkTextBox"
        Me.UrlLinkTextBox.Size = New System.Drawing.Size(936, 19)
        Me.UrlLinkTextBox.TabIndex = 0
        '
        'PipingSpecificGroupBox
        '
        Me.PipingSpecificGroupBox.Controls.Add(Me.IndoorPipeLengthCheckBox)
        Me.PipingSpecificGroupBox.Controls.Add(Me.OutdoorPipeLengthCheckBox)
        Me.PipingSpecificGroupBox.Controls.Add(Me.PipingRuleCheckBox)
        Me.PipingSpecificGroupBox.Location = New System.Drawing.Point(15, 9)
        Me.PipingSpecificGroupBox.Name = "PipingSpecificGroupBox"
        Me.PipingSpecificGroupBox.Size = New System.Drawing.Size(938, 95)
        Me.PipingSpecificGroupBox.TabIndex = 0
        Me.PipingSpecificGroupBox.TabStop = False
        Me.PipingSpecificGroupBox.Text = "配管仕様チェック"
        '
        'IndoorPipeLengthCheckBox
        '
        Me.IndoorPipeLengthCheckBox.AutoSize = True
        Me.IndoorPipeLengthCheckBox.Location = New System.Drawing.Point(11, 64)
        Me.IndoorPipeLengthCheckBox.Name = "IndoorPipeLengthCheckBox"
        Me.IndoorPipeLengthCheckBox.Size = New System.Drawing.Size(278, 16)
        Me.IndoorPipeLengthCheckBox.TabIndex = 2
        Me.IndoorPipeLengthCheckBox.Text = "Indoor unit Pipe Length/ Height Difference Check"
        '
        'OutdoorPipeLengthCheckBox
        '
        Me.OutdoorPipeLengthCheckBox.AutoSize = True
        Me.OutdoorPipeLengthCheckBox.Location = New System.Drawing.Point(11, 42)
        Me.OutdoorPipeLengthCheckBox.Name = "OutdoorPipeLengthCheckBox"
        Me.OutdoorPipeLengthCheckBox.Size = New System.Drawing.Size(187, 16)
        Me.OutdoorPipeLengthCheckBox.TabIndex = 1
        Me.OutdoorPipeLengthCheckBox.Text = "Outdoor unit Pipe Length Check"
        '
        'PipingRuleCheckBox
        '
        Me.PipingRuleCheckBox.AutoSize = True
        Me.PipingRuleCheckBox.Location = New System.Drawing.Point(11, 20)
        Me.PipingRuleCheckBox.Name = "PipingRuleCheckBox"
        Me.PipingRuleCheckBox.Size = New System.Drawing.Size(118, 16)
        Me.PipingRuleCheckBox.TabIndex = 0
        Me.PipingRuleCheckBox.Text = "Piping Rule Check"
        '
        'IndoorHeatingCheckBox
        '
        Me.IndoorHeatingCheckBox.AutoSize = True
        Me.IndoorHeatingCheckBox.Location = New System.Drawing.Point(11, 63)
        Me.IndoorHeatingCheckBox.Name = "IndoorHeatingCheckBox"
        Me.IndoorHeatingCheckBox.Size = New System.Drawing.Size(185, 16)
        Me.IndoorHeatingCheckBox.TabIndex = 1
        Me.IndoorHeatingCheckBox.Text = "Indoor unit Heating Data Check"
        '
        'IndoorCoolingCheckBox
        '
        Me.IndoorCoolingCheckBox.AutoSize = True
        Me.IndoorCoolingCheckBox.Location = New System.Drawing.Point(11, 20)
        Me.IndoorCoolingCheckBox.Name = "IndoorCoolingCheckBox"
        Me.IndoorCoolingCheckBox.Size = New System.Drawing.Size(184, 16)
        Me.IndoorCoolingCheckBox.TabIndex = 0
        Me.IndoorCoolingCheckBox.Text = "Indoor unit Cooling Data Check"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ApplyActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OKActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MainTabControl)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(994, 470)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(994, 492)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(994, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'ApplyActionButton
        '
        Me.ApplyActionButton.Location = New System.Drawing.Point(882, 424)
        Me.ApplyActionButton.Name = "ApplyActionButton"
        Me.ApplyActionButton.Size = New System.Drawing.Size(100, 23)
        Me.ApplyActionButton.TabIndex = 3
        Me.ApplyActionButton.Text = "適用"
        Me.ApplyActionButton.UseVisualStyleBackColor = True
        '
        'CancelActionButton
        '
        Me.CancelActionButton.Location = New System.Drawing.Point(775, 424)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(100, 23)
        Me.CancelActionButton.TabIndex = 2
        Me.CancelActionButton.Text = "キャンセル"
        Me.CancelActionButton.UseVisualStyleBackColor = True
        '
        'OKActionButton
        '
        Me.OKActionButton.Location = New System.Drawing.Point(669, 424)
        Me.OKActionButton.Name = "OKActionButton"
        Me.OKActionButton.Size = New System.Drawing.Size(100, 23)
        Me.OKActionButton.TabIndex = 1
        Me.OKActionButton.Text = "OK"
        Me.OKActionButton.UseVisualStyleBackColor = True
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.TabPage1)
        Me.MainTabControl.Controls.Add(Me.TabPage2)
        Me.MainTabControl.Controls.Add(Me.TabPage3)
        Me.MainTabControl.Controls.Add(Me.TabPage4)
        Me.MainTabControl.Controls.Add(Me.TabPage5)
        Me.MainTabControl.Location = New System.Drawing.Point(7, 7)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(975, 400)
        Me.MainTabControl.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DialogGroupBox)
        Me.TabPage1.Controls.Add(Me.ViewSettingGroupBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(967, 374)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "表示/単位設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'DialogGroupBox
        '
        Me.DialogGroupBox.Controls.Add(Me.ProjectMessageDialogCheckBox)
        Me.DialogGroupBox.Controls.Add(Me.UnitMessageDialogCheckBox)
        Me.DialogGroupBox.Location = New System.Drawing.Point(457, 9)
        Me.DialogGroupBox.Name = "DialogGroupBox"
        Me.DialogGroupBox.Size = New System.Drawing.Size(496, 114)
        Me.DialogGroupBox.TabIndex = 3
        Me.DialogGroupBox.TabStop = False
        Me.DialogGroupBox.Text = "ダイアログ"
        '
        'ProjectMessageDialogCheckBox
        '
        Me.ProjectMessageDialogCheckBox.Location = New System.Drawing.Point(11, 57)
        Me.ProjectMessageDialogCheckBox.Name = "ProjectMessageDialogCheckBox"
        Me.ProjectMessageDialogCheckBox.Size = New System.Drawing.Size(479, 30)
        Me.ProjectMessageDialogCheckBox.TabIndex = 0
        Me.ProjectMessageDialogCheckBox.Text = "プロジェクト終了時に確認メッセージを表示しない"
        Me.ProjectMessageDialogCheckBox.UseVisualStyleBackColor = True
        '
        'UnitMessageDialogCheckBox
        '
        Me.UnitMessageDialogCheckBox.Location = New System.Drawing.Point(11, 21)
        Me.UnitMessageDialogCheckBox.Name = "UnitMessageDialogCheckBox"
        Me.UnitMessageDialogCheckBox.Size = New System.Drawing.Size(479, 30)
        Me.UnitMessageDialogCheckBox.TabIndex = 0
        Me.UnitMessageDialogCheckBox.Text = "室内、室外情報画面で確認メッセージを表示しない"
        Me.UnitMessageDialogCheckBox.UseVisualStyleBackColor = True
        '
        'ViewSettingGroupBox
        '
        Me.ViewSettingGroupBox.Controls.Add(Me.ViewSettingSheet)
        Me.ViewSettingGroupBox.Location = New System.Drawing.Point(15, 9)
        Me.ViewSettingGroupBox.Name = "ViewSettingGroupBox"
        Me.ViewSettingGroupBox.Padding = New System.Windows.Forms.Padding(9)
        Me.ViewSettingGroupBox.Size = New System.Drawing.Size(432, 352)
        Me.ViewSettingGroupBox.TabIndex = 0
        Me.ViewSettingGroupBox.TabStop = False
        Me.ViewSettingGroupBox.Text = "メイン画面表示設定"
        '
        'ViewSettingSheet
        '
        Me.ViewSettingSheet.AllowDragDropRange = False
        Me.ViewSettingSheet.AllowDropDown = False
        Me.ViewSettingSheet.Data = CType(resources.GetObject("ViewSettingSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ViewSettingSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewSettingSheet.Location = New System.Drawing.Point(9, 21)
        MessageManager1.Resource = Nothing
        Me.ViewSettingSheet.MessageManager = MessageManager1
        Me.ViewSettingSheet.Name = "ViewSettingSheet"
        Me.ViewSettingSheet.Size = New System.Drawing.Size(414, 322)
        Me.ViewSettingSheet.SortEnabled = False
        Me.ViewSettingSheet.SortKey = -1
        Me.ViewSettingSheet.SortKeyCompare = ColumnCompare1
        Me.ViewSettingSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Descending
        Me.ViewSettingSheet.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.OutdoorCheckGroupBox)
        Me.TabPage2.Controls.Add(Me.EquivalentFactorGroupBox)
        Me.TabPage2.Controls.Add(Me.IndoorCheckGroupBox)
        Me.TabPage2.Controls.Add(Me.PipingSpecificGroupBox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(967, 374)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "仕様チェック"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'OutdoorCheckGroupBox
        '
        Me.OutdoorCheckGroupBox.Controls.Add(Me.ConnectingMarginCheckBox)
        Me.OutdoorCheckGroupBox.Controls.Add(Me.ConnectingMarginLabel)
        Me.OutdoorCheckGroupBox.Controls.Add(Me.PriorityCoolingOnlyCheckBox)
        Me.OutdoorCheckGroupBox.Controls.Add(Me.OutdoorCorrectionCheckBox)
        Me.OutdoorCheckGroupBox.Location = New System.Drawing.Point(15, 219)
        Me.OutdoorCheckGroupBox.Name = "OutdoorCheckGroupBox"
        Me.OutdoorCheckGroupBox.Size = New System.Drawing.Size(938, 51)
        Me.OutdoorCheckGroupBox.TabIndex = 2
        Me.OutdoorCheckGroupBox.TabStop = False
        Me.OutdoorCheckGroupBox.Text = "室外機データチェック"
        '
        'ConnectingMarginCheckBox
        '
        Me.ConnectingMarginCheckBox.AutoSize = True
        Me.ConnectingMarginCheckBox.Location = New System.Drawing.Point(902, 29)
        Me.ConnectingMarginCheckBox.Name = "ConnectingMarginCheckBox"
        Me.ConnectingMarginCheckBox.Size = New System.Drawing.Size(30, 16)
        Me.ConnectingMarginCheckBox.TabIndex = 4
        Me.ConnectingMarginCheckBox.Text = "0"
        Me.ConnectingMarginCheckBox.UseVisualStyleBackColor = True
        Me.ConnectingMarginCheckBox.Visible = False
        '
        'ConnectingMarginLabel
        '
        CustomFormatter2.FormatPattern = ""
        Me.ConnectingMarginLabel.CustomFormatter = CustomFormatter2
        Me.ConnectingMarginLabel.Location = New System.Drawing.Point(900, 11)
        Me.ConnectingMarginLabel.Name = "ConnectingMarginLabel"
        Me.ConnectingMarginLabel.Size = New System.Drawing.Size(30, 15)
        Me.ConnectingMarginLabel.TabIndex = 3
        Me.ConnectingMarginLabel.Value = ""
        '
        'PriorityCoolingOnlyCheckBox
        '
        Me.PriorityCoolingOnlyCheckBox.AutoSize = True
        Me.PriorityCoolingOnlyCheckBox.Location = New System.Drawing.Point(11, 21)
        Me.PriorityCoolingOnlyCheckBox.Name = "PriorityCoolingOnlyCheckBox"
        Me.PriorityCoolingOnlyCheckBox.Size = New System.Drawing.Size(124, 16)
        Me.PriorityCoolingOnlyCheckBox.TabIndex = 2
        Me.PriorityCoolingOnlyCheckBox.Text = "冷専機種を優先する"
        Me.PriorityCoolingOnlyCheckBox.UseVisualStyleBackColor = True
        '
        'OutdoorCorrectionCheckBox
        '
        Me.OutdoorCorrectionCheckBox.Location = New System.Drawing.Point(11, 15)
        Me.OutdoorCorrectionCheckBox.Name = "OutdoorCorrectionCheckBox"
        Me.OutdoorCorrectionCheckBox.Size = New System.Drawing.Size(642, 46)
        Me.OutdoorCorrectionCheckBox.TabIndex = 0
        Me.OutdoorCorrectionCheckBox.Text = "Outdoor unit  Capacity correction factor does not use.(capacity drop add a tinge " & _
            "of indoor units capacity) "
        Me.OutdoorCorrectionCheckBox.UseVisualStyleBackColor = True
        Me.OutdoorCorrectionCheckBox.Visible = False
        '
        'EquivalentFactorGroupBox
        '
        Me.EquivalentFactorGroupBox.Controls.Add(Me.FlowLayoutPanel1)
        Me.EquivalentFactorGroupBox.Controls.Add(Me.EquivalentFactorCheckBox)
        Me.EquivalentFactorGroupBox.Location = New System.Drawing.Point(15, 283)
        Me.EquivalentFactorGroupBox.Name = "EquivalentFactorGroupBox"
        Me.EquivalentFactorGroupBox.Size = New System.Drawing.Size(938, 76)
        Me.EquivalentFactorGroupBox.TabIndex = 3
        Me.EquivalentFactorGroupBox.TabStop = False
        Me.EquivalentFactorGroupBox.Text = "相当長計算"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.EquivalentFactorLabel)
        Me.FlowLayoutPanel1.Controls.Add(Me.EquivalentFactorNumericUpDown)
        Me.FlowLayoutPanel1.Controls.Add(Me.EquivalentFactorUnitLabel)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(36, 43)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(896, 26)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'EquivalentFactorLabel
        '
        Me.EquivalentFactorLabel.AutoSize = True
        CustomFormatter3.FormatPattern = ""
        Me.EquivalentFactorLabel.CustomFormatter = CustomFormatter3
        Me.EquivalentFactorLabel.Location = New System.Drawing.Point(3, 3)
        Me.EquivalentFactorLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.EquivalentFactorLabel.Name = "EquivalentFactorLabel"
        Me.EquivalentFactorLabel.Size = New System.Drawing.Size(123, 12)
        Me.EquivalentFactorLabel.TabIndex = 1
        Me.EquivalentFactorLabel.Text = "相当長(m) = 実長(m) x"
        Me.EquivalentFactorLabel.Value = "相当長(m) = 実長(m) x"
        '
        'EquivalentFactorNumericUpDown
        '
        CustomFormatter4.FormatPattern = ""
        Me.EquivalentFactorNumericUpDown.CustomFormatter = CustomFormatter4
        Me.EquivalentFactorNumericUpDown.DecimalPlaces = 1
        Me.EquivalentFactorNumericUpDown.Location = New System.Drawing.Point(132, 0)
        Me.EquivalentFactorNumericUpDown.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.EquivalentFactorNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.EquivalentFactorNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.EquivalentFactorNumericUpDown.Name = "EquivalentFactorNumericUpDown"
        Me.EquivalentFactorNumericUpDown.PageIncrement = New Decimal(New Integer() {1, 0, 0, 0})
        Me.EquivalentFactorNumericUpDown.PossiblePattern = "[0-9\-]"
        Me.EquivalentFactorNumericUpDown.Size = New System.Drawing.Size(73, 19)
        Me.EquivalentFactorNumericUpDown.TabIndex = 2
        Me.EquivalentFactorNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EquivalentFactorNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'EquivalentFactorUnitLabel
        '
        Me.EquivalentFactorUnitLabel.AutoSize = True
        CustomFormatter5.FormatPattern = ""
        Me.EquivalentFactorUnitLabel.CustomFormatter = CustomFormatter5
        Me.EquivalentFactorUnitLabel.Location = New System.Drawing.Point(211, 3)
        Me.EquivalentFactorUnitLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.EquivalentFactorUnitLabel.Name = "EquivalentFactorUnitLabel"
        Me.EquivalentFactorUnitLabel.Size = New System.Drawing.Size(22, 12)
        Me.EquivalentFactorUnitLabel.TabIndex = 3
        Me.EquivalentFactorUnitLabel.Text = "(m)"
        Me.EquivalentFactorUnitLabel.Value = "(m)"
        Me.EquivalentFactorUnitLabel.Visible = False
        '
        'EquivalentFactorCheckBox
        '
        Me.EquivalentFactorCheckBox.AutoSize = True
        Me.EquivalentFactorCheckBox.Location = New System.Drawing.Point(11, 21)
        Me.EquivalentFactorCheckBox.Name = "EquivalentFactorCheckBox"
        Me.EquivalentFactorCheckBox.Size = New System.Drawing.Size(84, 16)
        Me.EquivalentFactorCheckBox.TabIndex = 0
        Me.EquivalentFactorCheckBox.Text = "相当長係数"
        Me.EquivalentFactorCheckBox.UseVisualStyleBackColor = True
        '
        'IndoorCheckGroupBox
        '
        Me.IndoorCheckGroupBox.Controls.Add(Me.IndoorCapacityCheckFlowLayoutPanel)
        Me.IndoorCheckGroupBox.Controls.Add(Me.HorsepowerCheckBox)
        Me.IndoorCheckGroupBox.Controls.Add(Me.IndoorCoolingCheckBox)
        Me.IndoorCheckGroupBox.Controls.Add(Me.IndoorHeatingCheckBox)
        Me.IndoorCheckGroupBox.Location = New System.Drawing.Point(15, 116)
        Me.IndoorCheckGroupBox.Name = "IndoorCheckGroupBox"
        Me.IndoorCheckGroupBox.Size = New System.Drawing.Size(938, 94)
        Me.IndoorCheckGroupBox.TabIndex = 1
        Me.IndoorCheckGroupBox.TabStop = False
        Me.IndoorCheckGroupBox.Text = "室内機データチェック"
        '
        'IndoorCapacityCheckFlowLayoutPanel
        '
        Me.IndoorCapacityCheckFlowLayoutPanel.Controls.Add(Me.IndoorCoolingCapacityCheckBox)
        Me.IndoorCapacityCheckFlowLayoutPanel.Controls.Add(Me.IndoorSensibleCheckBox)
        Me.IndoorCapacityCheckFlowLayoutPanel.Enabled = False
        Me.IndoorCapacityCheckFlowLayoutPanel.Location = New System.Drawing.Point(29, 39)
        Me.IndoorCapacityCheckFlowLayoutPanel.Name = "IndoorCapacityCheckFlowLayoutPanel"
        Me.IndoorCapacityCheckFlowLayoutPanel.Size = New System.Drawing.Size(899, 22)
        Me.IndoorCapacityCheckFlowLayoutPanel.TabIndex = 6
        '
        'IndoorCoolingCapacityCheckBox
        '
        Me.IndoorCoolingCapacityCheckBox.AutoSize = True
        Me.IndoorCoolingCapacityCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.IndoorCoolingCapacityCheckBox.Name = "IndoorCoolingCapacityCheckBox"
        Me.IndoorCoolingCapacityCheckBox.Size = New System.Drawing.Size(246, 16)
        Me.IndoorCoolingCapacityCheckBox.TabIndex = 5
        Me.IndoorCoolingCapacityCheckBox.Text = "Use only Cooling capacity for the selection"
        Me.IndoorCoolingCapacityCheckBox.UseVisualStyleBackColor = True
        '
        'IndoorSensibleCheckBox
        '
        Me.IndoorSensibleCheckBox.AutoSize = True
        Me.IndoorSensibleCheckBox.Location = New System.Drawing.Point(255, 3)
        Me.IndoorSensibleCheckBox.Name = "IndoorSensibleCheckBox"
        Me.IndoorSensibleCheckBox.Size = New System.Drawing.Size(251, 16)
        Me.IndoorSensibleCheckBox.TabIndex = 5
        Me.IndoorSensibleCheckBox.Text = "Use only Sensible capacity for the selection"
        Me.IndoorSensibleCheckBox.UseVisualStyleBackColor = True
        '
        'HorsepowerCheckBox
        '
        Me.HorsepowerCheckBox.AutoSize = True
        Me.HorsepowerCheckBox.Location = New System.Drawing.Point(407, 20)
        Me.HorsepowerCheckBox.Name = "HorsepowerCheckBox"
        Me.HorsepowerCheckBox.Size = New System.Drawing.Size(120, 16)
        Me.HorsepowerCheckBox.TabIndex = 3
        Me.HorsepowerCheckBox.Text = "Horsepower Check"
        Me.HorsepowerCheckBox.UseVisualStyleBackColor = True
        Me.HorsepowerCheckBox.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.OutputGroupBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(967, 374)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "出力・印刷項目設定"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'OutputGroupBox
        '
        Me.OutputGroupBox.Controls.Add(Me.BasicTabControl1)
        Me.OutputGroupBox.Location = New System.Drawing.Point(15, 9)
        Me.OutputGroupBox.Name = "OutputGroupBox"
        Me.OutputGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.OutputGroupBox.Size = New System.Drawing.Size(946, 352)
        Me.OutputGroupBox.TabIndex = 0
        Me.OutputGroupBox.TabStop = False
        Me.OutputGroupBox.Text = "出力・印刷項目設定"
        '
        'BasicTabControl1
        '
        Me.BasicTabControl1.Controls.Add(Me.CadAndPdfTabPage)
        Me.BasicTabControl1.Controls.Add(Me.TableTabPage)
        Me.BasicTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BasicTabControl1.Location = New System.Drawing.Point(7, 19)
        Me.BasicTabControl1.Name = "BasicTabControl1"
        Me.BasicTabControl1.SelectedIndex = 0
        Me.BasicTabControl1.Size = New System.Drawing.Size(932, 326)
        Me.BasicTabControl1.TabIndex = 0
        '
        'CadAndPdfTabPage
        '
        Me.CadAndPdfTabPage.Controls.Add(Me.OutputCentralControllerGroupBox)
        Me.CadAndPdfTabPage.Controls.Add(Me.OutputLineTypeGroupBox)
        Me.CadAndPdfTabPage.Controls.Add(Me.OutputIndoorGroupBox)
        Me.CadAndPdfTabPage.Controls.Add(Me.OutputPipeGroupBox)
        Me.CadAndPdfTabPage.Controls.Add(Me.OutputOutdoorGroupBox)
        Me.CadAndPdfTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CadAndPdfTabPage.Name = "CadAndPdfTabPage"
        Me.CadAndPdfTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CadAndPdfTabPage.Size = New System.Drawing.Size(924, 300)
        Me.CadAndPdfTabPage.TabIndex = 0
        Me.CadAndPdfTabPage.Text = "CAD/PDF"
        Me.CadAndPdfTabPage.UseVisualStyleBackColor = True
        '
        'OutputCentralControllerGroupBox
        '
        Me.OutputCentralControllerGroupBox.Controls.Add(Me.OutputCentralControllerCheckBox)
        Me.OutputCentralControllerGroupBox.Location = New System.Drawing.Point(463, 158)
        Me.OutputCentralControllerGroupBox.Name = "OutputCentralControllerGroupBox"
        Me.OutputCentralControllerGroupBox.Size = New System.Drawing.Size(449, 56)
        Me.OutputCentralControllerGroupBox.TabIndex = 2
        Me.OutputCentralControllerGroupBox.TabStop = False
        Me.OutputCentralControllerGroupBox.Text = "Central Controller"
        '
        'OutputCentralControllerCheckBox
        '
        Me.OutputCentralControllerCheckBox.AutoSize = True
        Me.OutputCentralControllerCheckBox.Location = New System.Drawing.Point(14, 20)
        Me.OutputCentralControllerCheckBox.Name = "OutputCentralControllerCheckBox"
        Me.OutputCentralControllerCheckBox.Size = New System.Drawing.Size(58, 16)
        Me.OutputCentralControllerCheckBox.TabIndex = 0
        Me.OutputCentralControllerCheckBox.Text = "Output"
        Me.OutputCentralControllerCheckBox.UseVisualStyleBackColor = True
        '
        'OutputLineTypeGroupBox
        '
        Me.OutputLineTypeGroupBox.Controls.Add(Me.OutputLineTypeFlowLayoutPanel)
        Me.OutputLineTypeGroupBox.Location = New System.Drawing.Point(463, 220)
        Me.OutputLineTypeGroupBox.Name = "OutputLineTypeGroupBox"
        Me.OutputLineTypeGroupBox.Size = New System.Drawing.Size(449, 69)
        Me.OutputLineTypeGroupBox.TabIndex = 4
        Me.OutputLineTypeGroupBox.TabStop = False
        Me.OutputLineTypeGroupBox.Text = "配線"
        '
        'OutputLineTypeFlowLayoutPanel
        '
        Me.OutputLineTypeFlowLayoutPanel.Controls.Add(Me.OutputLineAllRadioButton)
        Me.OutputLineTypeFlowLayoutPanel.Controls.Add(Me.OutputLinePipingRadioButton)
        Me.OutputLineTypeFlowLayoutPanel.Controls.Add(Me.OutputLineWiringRadioButton)
        Me.OutputLineTypeFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutputLineTypeFlowLayoutPanel.Location = New System.Drawing.Point(3, 15)
        Me.OutputLineTypeFlowLayoutPanel.Name = "OutputLineTypeFlowLayoutPanel"
        Me.OutputLineTypeFlowLayoutPanel.Padding = New System.Windows.Forms.Padding(10, 7, 3, 3)
        Me.OutputLineTypeFlowLayoutPanel.Size = New System.Drawing.Size(443, 51)
        Me.OutputLineTypeFlowLayoutPanel.TabIndex = 0
        '
        'OutputLineAllRadioButton
        '
        Me.OutputLineAllRadioButton.AutoSize = True
        Me.OutputLineAllRadioButton.Location = New System.Drawing.Point(13, 10)
        Me.OutputLineAllRadioButton.Name = "OutputLineAllRadioButton"
        Me.OutputLineAllRadioButton.Size = New System.Drawing.Size(37, 16)
        Me.OutputLineAllRadioButton.TabIndex = 0
        Me.OutputLineAllRadioButton.TabStop = True
        Me.OutputLineAllRadioButton.Text = "All"
        Me.OutputLineAllRadioButton.UseVisualStyleBackColor = True
        '
        'OutputLinePipingRadioButton
        '
        Me.OutputLinePipingRadioButton.AutoSize = True
        Me.OutputLinePipingRadioButton.Location = New System.Drawing.Point(56, 10)
        Me.OutputLinePipingRadioButton.Name = "OutputLinePipingRadioButton"
        Me.OutputLinePipingRadioButton.Size = New System.Drawing.Size(54, 16)
        Me.OutputLinePipingRadioButton.TabIndex = 1
        Me.OutputLinePipingRadioButton.TabStop = True
        Me.OutputLinePipingRadioButton.Text = "Piping"
        Me.OutputLinePipingRadioButton.UseVisualStyleBackColor = True
        '
        'OutputLineWiringRadioButton
        '
        Me.OutputLineWiringRadioButton.AutoSize = True
        Me.OutputLineWiringRadioButton.Location = New System.Drawing.Point(116, 10)
        Me.OutputLineWiringRadioButton.Name = "OutputLineWiringRadioButton"
        Me.OutputLineWiringRadioButton.Size = New System.Drawing.Size(54, 16)
        Me.OutputLineWiringRadioButton.TabIndex = 2
        Me.OutputLineWiringRadioButton.TabStop = True
        Me.OutputLineWiringRadioButton.Text = "Wiring"
        Me.OutputLineWiringRadioButton.UseVisualStyleBackColor = True
        '
        'OutputIndoorGroupBox
        '
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorHeatingCapacityCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorCoolingCapacityCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorTenantCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorFloorCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorPowerCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorModelCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorTypeCheckBox)
        Me.OutputIndoorGroupBox.Controls.Add(Me.OutputIndoorNameCheckBox)
        Me.OutputIndoorGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.OutputIndoorGroupBox.Name = "OutputIndoorGroupBox"
        Me.OutputIndoorGroupBox.Size = New System.Drawing.Size(449, 208)
        Me.OutputIndoorGroupBox.TabIndex = 0
        Me.OutputIndoorGroupBox.TabStop = False
        Me.OutputIndoorGroupBox.Text = "室内機"
        '
        'OutputIndoorHeatingCapacityCheckBox
        '
        Me.OutputIndoorHeatingCapacityCheckBox.AutoSize = True
        Me.OutputIndoorHeatingCapacityCheckBox.Location = New System.Drawing.Point(14, 130)
        Me.OutputIndoorHeatingCapacityCheckBox.Name = "OutputIndoorHeatingCapacityCheckBox"
        Me.OutputIndoorHeatingCapacityCheckBox.Size = New System.Drawing.Size(112, 16)
        Me.OutputIndoorHeatingCapacityCheckBox.TabIndex = 5
        Me.OutputIndoorHeatingCapacityCheckBox.Text = "Heating Capacity"
        Me.OutputIndoorHeatingCapacityCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorCoolingCapacityCheckBox
        '
        Me.OutputIndoorCoolingCapacityCheckBox.AutoSize = True
        Me.OutputIndoorCoolingCapacityCheckBox.Location = New System.Drawing.Point(14, 108)
        Me.OutputIndoorCoolingCapacityCheckBox.Name = "OutputIndoorCoolingCapacityCheckBox"
        Me.OutputIndoorCoolingCapacityCheckBox.Size = New System.Drawing.Size(111, 16)
        Me.OutputIndoorCoolingCapacityCheckBox.TabIndex = 4
        Me.OutputIndoorCoolingCapacityCheckBox.Text = "Cooling Capacity"
        Me.OutputIndoorCoolingCapacityCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorTenantCheckBox
        '
        Me.OutputIndoorTenantCheckBox.AutoSize = True
        Me.OutputIndoorTenantCheckBox.Location = New System.Drawing.Point(14, 174)
        Me.OutputIndoorTenantCheckBox.Name = "OutputIndoorTenantCheckBox"
        Me.OutputIndoorTenantCheckBox.Size = New System.Drawing.Size(72, 16)
        Me.OutputIndoorTenantCheckBox.TabIndex = 7
        Me.OutputIndoorTenantCheckBox.Text = "テナント名"
        Me.OutputIndoorTenantCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorFloorCheckBox
        '
        Me.OutputIndoorFloorCheckBox.AutoSize = True
        Me.OutputIndoorFloorCheckBox.Location = New System.Drawing.Point(14, 152)
        Me.OutputIndoorFloorCheckBox.Name = "OutputIndoorFloorCheckBox"
        Me.OutputIndoorFloorCheckBox.Size = New System.Drawing.Size(62, 16)
        Me.OutputIndoorFloorCheckBox.TabIndex = 6
        Me.OutputIndoorFloorCheckBox.Text = "フロア名"
        Me.OutputIndoorFloorCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorPowerCheckBox
        '
        Me.OutputIndoorPowerCheckBox.AutoSize = True
        Me.OutputIndoorPowerCheckBox.Location = New System.Drawing.Point(14, 86)
        Me.OutputIndoorPowerCheckBox.Name = "OutputIndoorPowerCheckBox"
        Me.OutputIndoorPowerCheckBox.Size = New System.Drawing.Size(71, 16)
        Me.OutputIndoorPowerCheckBox.TabIndex = 3
        Me.OutputIndoorPowerCheckBox.Text = "馬力(HP)"
        Me.OutputIndoorPowerCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorModelCheckBox
        '
        Me.OutputIndoorModelCheckBox.AutoSize = True
        Me.OutputIndoorModelCheckBox.Location = New System.Drawing.Point(14, 64)
        Me.OutputIndoorModelCheckBox.Name = "OutputIndoorModelCheckBox"
        Me.OutputIndoorModelCheckBox.Size = New System.Drawing.Size(65, 16)
        Me.OutputIndoorModelCheckBox.TabIndex = 2
        Me.OutputIndoorModelCheckBox.Text = "モデル名"
        Me.OutputIndoorModelCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorTypeCheckBox
        '
        Me.OutputIndoorTypeCheckBox.AutoSize = True
        Me.OutputIndoorTypeCheckBox.Location = New System.Drawing.Point(14, 42)
        Me.OutputIndoorTypeCheckBox.Name = "OutputIndoorTypeCheckBox"
        Me.OutputIndoorTypeCheckBox.Size = New System.Drawing.Size(50, 16)
        Me.OutputIndoorTypeCheckBox.TabIndex = 1
        Me.OutputIndoorTypeCheckBox.Text = "タイプ"
        Me.OutputIndoorTypeCheckBox.UseVisualStyleBackColor = True
        '
        'OutputIndoorNameCheckBox
        '
        Me.OutputIndoorNameCheckBox.AutoSize = True
        Me.OutputIndoorNameCheckBox.Location = New System.Drawing.Point(14, 20)
        Me.OutputIndoorNameCheckBox.Name = "OutputIndoorNameCheckBox"
        Me.OutputIndoorNameCheckBox.Size = New System.Drawing.Size(84, 16)
        Me.OutputIndoorNameCheckBox.TabIndex = 0
        Me.OutputIndoorNameCheckBox.Text = "室内機名称"
        Me.OutputIndoorNameCheckBox.UseVisualStyleBackColor = True
        '
        'OutputPipeGroupBox
        '
        Me.OutputPipeGroupBox.Controls.Add(Me.OutputPipeLengthCheckBox)
        Me.OutputPipeGroupBox.Controls.Add(Me.OutputPipeSizeCheckBox)
        Me.OutputPipeGroupBox.Location = New System.Drawing.Point(6, 220)
        Me.OutputPipeGroupBox.Name = "OutputPipeGroupBox"
        Me.OutputPipeGroupBox.Size = New System.Drawing.Size(449, 69)
        Me.OutputPipeGroupBox.TabIndex = 3
        Me.OutputPipeGroupBox.TabStop = False
        Me.OutputPipeGroupBox.Text = "配管データ"
        '
        'OutputPipeLengthCheckBox
        '
        Me.OutputPipeLengthCheckBox.AutoSize = True
        Me.OutputPipeLengthCheckBox.Location = New System.Drawing.Point(14, 40)
        Me.OutputPipeLengthCheckBox.Name = "OutputPipeLengthCheckBox"
        Me.OutputPipeLengthCheckBox.Size = New System.Drawing.Size(60, 16)
        Me.OutputPipeLengthCheckBox.TabIndex = 5
        Me.OutputPipeLengthCheckBox.Text = "配管長"
        Me.OutputPipeLengthCheckBox.UseVisualStyleBackColor = True
        '
        'OutputPipeSizeCheckBox
        '
        Me.OutputPipeSizeCheckBox.AutoSize = True
        Me.OutputPipeSizeCheckBox.Location = New System.Drawing.Point(14, 18)
        Me.OutputPipeSizeCheckBox.Name = "OutputPipeSizeCheckBox"
        Me.OutputPipeSizeCheckBox.Size = New System.Drawing.Size(77, 16)
        Me.OutputPipeSizeCheckBox.TabIndex = 5
        Me.OutputPipeSizeCheckBox.Text = "配管サイズ"
        Me.OutputPipeSizeCheckBox.UseVisualStyleBackColor = True
        '
        'OutputOutdoorGroupBox
        '
        Me.OutputOutdoorGroupBox.Controls.Add(Me.OutputOutdoorCentralCheckBox)
        Me.OutputOutdoorGroupBox.Controls.Add(Me.OutputOutdoorPowerCheckBox)
        Me.OutputOutdoorGroupBox.Controls.Add(Me.OutputOutdoorModelCheckBox)
        Me.OutputOutdoorGroupBox.Controls.Add(Me.OutputOutdoorTypeCheckBox)
        Me.OutputOutdoorGroupBox.Controls.Add(Me.OutputOutdoorNameCheckBox)
        Me.OutputOutdoorGroupBox.Location = New System.Drawing.Point(463, 6)
        Me.OutputOutdoorGroupBox.Name = "OutputOutdoorGroupBox"
        Me.OutputOutdoorGroupBox.Size = New System.Drawing.Size(449, 146)
        Me.OutputOutdoorGroupBox.TabIndex = 1
        Me.OutputOutdoorGroupBox.TabStop = False
        Me.OutputOutdoorGroupBox.Text = "室外機"
        '
        'OutputOutdoorCentralCheckBox
        '
        Me.OutputOutdoorCentralCheckBox.AutoSize = True
        Me.OutputOutdoorCentralCheckBox.Location = New System.Drawing.Point(14, 108)
        Me.OutputOutdoorCentralCheckBox.Name = "OutputOutdoorCentralCheckBox"
        Me.OutputOutdoorCentralCheckBox.Size = New System.Drawing.Size(84, 16)
        Me.OutputOutdoorCentralCheckBox.TabIndex = 4
        Me.OutputOutdoorCentralCheckBox.Text = "集中系統名"
        Me.OutputOutdoorCentralCheckBox.UseVisualStyleBackColor = True
        '
        'OutputOutdoorPowerCheckBox
        '
        Me.OutputOutdoorPowerCheckBox.AutoSize = True
        Me.OutputOutdoorPowerCheckBox.Location = New System.Drawing.Point(14, 86)
        Me.OutputOutdoorPowerCheckBox.Name = "OutputOutdoorPowerCheckBox"
        Me.OutputOutdoorPowerCheckBox.Size = New System.Drawing.Size(71, 16)
        Me.OutputOutdoorPowerCheckBox.TabIndex = 3
        Me.OutputOutdoorPowerCheckBox.Text = "馬力(HP)"
        Me.OutputOutdoorPowerCheckBox.UseVisualStyleBackColor = True
        '
        'OutputOutdoorModelCheckBox
        '
        Me.OutputOutdoorModelCheckBox.AutoSize = True
        Me.OutputOutdoorModelCheckBox.Location = New System.Drawing.Point(14, 64)
        Me.OutputOutdoorModelCheckBox.Name = "OutputOutdoorModelCheckBox"
        Me.OutputOutdoorModelCheckBox.Size = New System.Drawing.Size(65, 16)
        Me.OutputOutdoorModelCheckBox.TabIndex = 2
        Me.OutputOutdoorModelCheckBox.Text = "モデル名"
        Me.OutputOutdoorModelCheckBox.UseVisualStyleBackColor = True
        '
        'OutputOutdoorTypeCheckBox
        '
        Me.OutputOutdoorTypeCheckBox.AutoSize = True
        Me.OutputOutdoorTypeCheckBox.Location = New System.Drawing.Point(14, 42)
        Me.OutputOutdoorTypeCheckBox.Name = "OutputOutdoorTypeCheckBox"
        Me.OutputOutdoorTypeCheckBox.Size = New System.Drawing.Size(50, 16)
        Me.OutputOutdoorTypeCheckBox.TabIndex = 1
        Me.OutputOutdoorTypeCheckBox.Text = "タイプ"
        Me.OutputOutdoorTypeCheckBox.UseVisualStyleBackColor = True
        '
        'OutputOutdoorNameCheckBox
        '
        Me.OutputOutdoorNameCheckBox.AutoSize = True
        Me.OutputOutdoorNameCheckBox.Location = New System.Drawing.Point(14, 20)
        Me.OutputOutdoorNameCheckBox.Name = "OutputOutdoorNameCheckBox"
        Me.OutputOutdoorNameCheckBox.Size = New System.Drawing.Size(84, 16)
        Me.OutputOutdoorNameCheckBox.TabIndex = 0
        Me.OutputOutdoorNameCheckBox.Text = "室外機名称"
        Me.OutputOutdoorNameCheckBox.UseVisualStyleBackColor = True
        '
        'TableTabPage
        '
        Me.TableTabPage.Controls.Add(Me.TableOutdoorGroupBox)
        Me.TableTabPage.Controls.Add(Me.TableIndoorGroupBox)
        Me.TableTabPage.Controls.Add(Me.TableSystemGroupBox)
        Me.TableTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TableTabPage.Name = "TableTabPage"
        Me.TableTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TableTabPage.Size = New System.Drawing.Size(924, 300)
        Me.TableTabPage.TabIndex = 1
        Me.TableTabPage.Text = "Table"
        Me.TableTabPage.UseVisualStyleBackColor = True
        '
        'TableOutdoorGroupBox
        '
        Me.TableOutdoorGroupBox.Controls.Add(Me.TableOutdoorSheet)
        Me.TableOutdoorGroupBox.Location = New System.Drawing.Point(618, 6)
        Me.TableOutdoorGroupBox.Name = "TableOutdoorGroupBox"
        Me.TableOutdoorGroupBox.Size = New System.Drawing.Size(300, 289)
        Me.TableOutdoorGroupBox.TabIndex = 1
        Me.TableOutdoorGroupBox.TabStop = False
        Me.TableOutdoorGroupBox.Text = "Outdoor List"
        '
        'TableOutdoorSheet
        '
        Me.TableOutdoorSheet.AllowDragDropRange = False
        Me.TableOutdoorSheet.AllowDropDown = False
        Me.TableOutdoorSheet.Data = CType(resources.GetObject("TableOutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.TableOutdoorSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableOutdoorSheet.Location = New System.Drawing.Point(3, 15)
        MessageManager2.Resource = Nothing
        Me.TableOutdoorSheet.MessageManager = MessageManager2
        Me.TableOutdoorSheet.Name = "TableOutdoorSheet"
        Me.TableOutdoorSheet.Size = New System.Drawing.Size(294, 271)
        Me.TableOutdoorSheet.SortEnabled = False
        Me.TableOutdoorSheet.SortKey = -1
        Me.TableOutdoorSheet.SortKeyCompare = ColumnCompare2
        Me.TableOutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.TableOutdoorSheet.TabIndex = 1
        '
        'TableIndoorGroupBox
        '
        Me.TableIndoorGroupBox.Controls.Add(Me.TableIndoorSheet)
        Me.TableIndoorGroupBox.Location = New System.Drawing.Point(312, 6)
        Me.TableIndoorGroupBox.Name = "TableIndoorGroupBox"
        Me.TableIndoorGroupBox.Size = New System.Drawing.Size(300, 289)
        Me.TableIndoorGroupBox.TabIndex = 1
        Me.TableIndoorGroupBox.TabStop = False
        Me.TableIndoorGroupBox.Text = "Indoor List"
        '
        'TableIndoorSheet
        '
        Me.TableIndoorSheet.AllowDragDropRange = False
        Me.TableIndoorSheet.AllowDropDown = False
        Me.TableIndoorSheet.Data = CType(resources.GetObject("TableIndoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.TableIndoorSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableIndoorSheet.Location = New System.Drawing.Point(3, 15)
        MessageManager3.Resource = Nothing
        Me.TableIndoorSheet.MessageManager = MessageManager3
        Me.TableIndoorSheet.Name = "TableIndoorSheet"
        Me.TableIndoorSheet.Size = New System.Drawing.Size(294, 271)
        Me.TableIndoorSheet.SortEnabled = False
        Me.TableIndoorSheet.SortKey = -1
        Me.TableIndoorSheet.SortKeyCompare = ColumnCompare3
        Me.TableIndoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.TableIndoorSheet.TabIndex = 1
        '
        'TableSystemGroupBox
        '
        Me.TableSystemGroupBox.Controls.Add(Me.TableSystemSheet)
        Me.TableSystemGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.TableSystemGroupBox.Name = "TableSystemGroupBox"
        Me.TableSystemGroupBox.Size = New System.Drawing.Size(300, 289)
        Me.TableSystemGroupBox.TabIndex = 0
        Me.TableSystemGroupBox.TabStop = False
        Me.TableSystemGroupBox.Text = "System List"
        '
        'TableSystemSheet
        '
        Me.TableSystemSheet.AllowDragDropRange = False
        Me.TableSystemSheet.AllowDropDown = False
        Me.TableSystemSheet.Data = CType(resources.GetObject("TableSystemSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.TableSystemSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableSystemSheet.Location = New System.Drawing.Point(3, 15)
        MessageManager4.Resource = Nothing
        Me.TableSystemSheet.MessageManager = MessageManager4
        Me.TableSystemSheet.Name = "TableSystemSheet"
        Me.TableSystemSheet.Size = New System.Drawing.Size(294, 271)
        Me.TableSystemSheet.SortEnabled = False
        Me.TableSystemSheet.SortKey = -1
        Me.TableSystemSheet.SortKeyCompare = ColumnCompare4
        Me.TableSystemSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.TableSystemSheet.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ShieldWireDrawingCheckBox)
        Me.TabPage4.Controls.Add(Me.OutputActualSizeCheckBox)
        Me.TabPage4.Controls.Add(Me.ElectricalProtectionCheckBox)
        Me.TabPage4.Controls.Add(Me.DrawingGroupBox)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(967, 374)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "図面枠設定"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ShieldWireDrawingCheckBox
        '
        Me.ShieldWireDrawingCheckBox.AutoSize = True
        Me.ShieldWireDrawingCheckBox.Location = New System.Drawing.Point(33, 219)
        Me.ShieldWireDrawingCheckBox.Name = "ShieldWireDrawingCheckBox"
        Me.ShieldWireDrawingCheckBox.Size = New System.Drawing.Size(161, 16)
        Me.ShieldWireDrawingCheckBox.TabIndex = 3
        Me.ShieldWireDrawingCheckBox.Text = "Output Shield wire drawing"
        Me.ShieldWireDrawingCheckBox.UseVisualStyleBackColor = True
        '
        'OutputActualSizeCheckBox
        '
        Me.OutputActualSizeCheckBox.AutoSize = True
        Me.OutputActualSizeCheckBox.Location = New System.Drawing.Point(33, 197)
        Me.OutputActualSizeCheckBox.Name = "OutputActualSizeCheckBox"
        Me.OutputActualSizeCheckBox.Size = New System.Drawing.Size(189, 16)
        Me.OutputActualSizeCheckBox.TabIndex = 2
        Me.OutputActualSizeCheckBox.Text = "Output image size to actual size"
        Me.OutputActualSizeCheckBox.UseVisualStyleBackColor = True
        '
        'ElectricalProtectionCheckBox
        '
        Me.ElectricalProtectionCheckBox.AutoSize = True
        Me.ElectricalProtectionCheckBox.Location = New System.Drawing.Point(33, 175)
        Me.ElectricalProtectionCheckBox.Name = "ElectricalProtectionCheckBox"
        Me.ElectricalProtectionCheckBox.Size = New System.Drawing.Size(230, 16)
        Me.ElectricalProtectionCheckBox.TabIndex = 1
        Me.ElectricalProtectionCheckBox.Text = "Draw the individual electrical protection."
        Me.ElectricalProtectionCheckBox.UseVisualStyleBackColor = True
        '
        'DrawingGroupBox
        '
        Me.DrawingGroupBox.Controls.Add(Me.DrawingDateTimePicker)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingFrameNameButton)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingFrameNameTextBox)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingFrameNameLabel)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingNoTextBox)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingNameTextBox)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingPropertyNameTextBox)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingDateLabel)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingNoLabel)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingNameLabel)
        Me.DrawingGroupBox.Controls.Add(Me.DrawingPropertyNameLabel)
        Me.DrawingGroupBox.Location = New System.Drawing.Point(15, 9)
        Me.DrawingGroupBox.Name = "DrawingGroupBox"
        Me.DrawingGroupBox.Size = New System.Drawing.Size(936, 154)
        Me.DrawingGroupBox.TabIndex = 0
        Me.DrawingGroupBox.TabStop = False
        Me.DrawingGroupBox.Text = "図面枠項目設定"
        '
        'DrawingDateTimePicker
        '
        Me.DrawingDateTimePicker.CustomFormat = "yyyy年 M月 d日(ddd)"
        Me.DrawingDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DrawingDateTimePicker.Location = New System.Drawing.Point(269, 93)
        Me.DrawingDateTimePicker.Name = "DrawingDateTimePicker"
        Me.DrawingDateTimePicker.Size = New System.Drawing.Size(250, 19)
        Me.DrawingDateTimePicker.TabIndex = 8
        '
        'DrawingFrameNameButton
        '
        Me.DrawingFrameNameButton.Location = New System.Drawing.Point(646, 22)
        Me.DrawingFrameNameButton.Name = "DrawingFrameNameButton"
        Me.DrawingFrameNameButton.Size = New System.Drawing.Size(68, 23)
        Me.DrawingFrameNameButton.TabIndex = 2
        Me.DrawingFrameNameButton.Text = "新規"
        Me.DrawingFrameNameButton.Visible = False
        '
        'DrawingFrameNameTextBox
        '
        CustomFormatter6.FormatPattern = ""
        Me.DrawingFrameNameTextBox.CustomFormatter = CustomFormatter6
        Me.DrawingFrameNameTextBox.Location = New System.Drawing.Point(269, 24)
        Me.DrawingFrameNameTextBox.MaxLength = 16
        Me.DrawingFrameNameTextBox.MaxLengthUnit = VALRIVIA.Framework.UI.Forms.Control.LengthUnit.Byte
        Me.DrawingFrameNameTextBox.Name = "DrawingFrameNameTextBox"
        Me.DrawingFrameNameTextBox.Size = New System.Drawing.Size(370, 19)
        Me.DrawingFrameNameTextBox.TabIndex = 1
        '
        'DrawingFrameNameLabel
        '
        Me.DrawingFrameNameLabel.AutoSize = True
        CustomFormatter7.FormatPattern = ""
        Me.DrawingFrameNameLabel.CustomFormatter = CustomFormatter7
        Me.DrawingFrameNameLabel.Location = New System.Drawing.Point(16, 27)
        Me.DrawingFrameNameLabel.Name = "DrawingFrameNameLabel"
        Me.DrawingFrameNameLabel.Size = New System.Drawing.Size(53, 12)
        Me.DrawingFrameNameLabel.TabIndex = 0
        Me.DrawingFrameNameLabel.Text = "図面枠名"
        Me.DrawingFrameNameLabel.Value = "図面枠名"
        '
        'DrawingNoTextBox
        '
        CustomFormatter8.FormatPattern = ""
        Me.DrawingNoTextBox.CustomFormatter = CustomFormatter8
        Me.DrawingNoTextBox.Location = New System.Drawing.Point(269, 116)
        Me.DrawingNoTextBox.MaxLength = 4
        Me.DrawingNoTextBox.MaxLengthUnit = VALRIVIA.Framework.UI.Forms.Control.LengthUnit.Byte
        Me.DrawingNoTextBox.Name = "DrawingNoTextBox"
        Me.DrawingNoTextBox.Size = New System.Drawing.Size(370, 19)
        Me.DrawingNoTextBox.TabIndex = 10
        '
        'DrawingNameTextBox
        '
        CustomFormatter9.FormatPattern = ""
        Me.DrawingNameTextBox.CustomFormatter = CustomFormatter9
        Me.DrawingNameTextBox.Location = New System.Drawing.Point(269, 70)
        Me.DrawingNameTextBox.MaxLength = 26
        Me.DrawingNameTextBox.MaxLengthUnit = VALRIVIA.Framework.UI.Forms.Control.LengthUnit.Byte
        Me.DrawingNameTextBox.Name = "DrawingNameTextBox"
        Me.DrawingNameTextBox.Size = New System.Drawing.Size(370, 19)
        Me.DrawingNameTextBox.TabIndex = 6
        '
        'DrawingPropertyNameTextBox
        '
        CustomFormatter10.FormatPattern = ""
        Me.DrawingPropertyNameTextBox.CustomFormatter = CustomFormatter10
        Me.DrawingPropertyNameTextBox.Location = New System.Drawing.Point(269, 47)
        Me.DrawingPropertyNameTextBox.MaxLength = 26
        Me.DrawingPropertyNameTextBox.MaxLengthUnit = VALRIVIA.Framework.UI.Forms.Control.LengthUnit.Byte
        Me.DrawingPropertyNameTextBox.Name = "DrawingPropertyNameTextBox"
        Me.DrawingPropertyNameTextBox.Size = New System.Drawing.Size(370, 19)
        Me.DrawingPropertyNameTextBox.TabIndex = 4
        '
        'DrawingDateLabel
        '
        Me.DrawingDateLabel.AutoSize = True
        CustomFormatter11.FormatPattern = ""
        Me.DrawingDateLabel.CustomFormatter = CustomFormatter11
        Me.DrawingDateLabel.Location = New System.Drawing.Point(16, 96)
        Me.DrawingDateLabel.Name = "DrawingDateLabel"
        Me.DrawingDateLabel.Size = New System.Drawing.Size(29, 12)
        Me.DrawingDateLabel.TabIndex = 7
        Me.DrawingDateLabel.Text = "日付"
        Me.DrawingDateLabel.Value = "日付"
        '
        'DrawingNoLabel
        '
        Me.DrawingNoLabel.AutoSize = True
        CustomFormatter12.FormatPattern = ""
        Me.DrawingNoLabel.CustomFormatter = CustomFormatter12
        Me.DrawingNoLabel.Location = New System.Drawing.Point(16, 119)
        Me.DrawingNoLabel.Name = "DrawingNoLabel"
        Me.DrawingNoLabel.Size = New System.Drawing.Size(43, 12)
        Me.DrawingNoLabel.TabIndex = 9
        Me.DrawingNoLabel.Text = "図面No"
        Me.DrawingNoLabel.Value = "図面No"
        '
        'DrawingNameLabel
        '
        Me.DrawingNameLabel.AutoSize = True
        CustomFormatter13.FormatPattern = ""
        Me.DrawingNameLabel.CustomFormatter = CustomFormatter13
        Me.DrawingNameLabel.Location = New System.Drawing.Point(16, 73)
        Me.DrawingNameLabel.Name = "DrawingNameLabel"
        Me.DrawingNameLabel.Size = New System.Drawing.Size(53, 12)
        Me.DrawingNameLabel.TabIndex = 5
        Me.DrawingNameLabel.Text = "図面名称"
        Me.DrawingNameLabel.Value = "図面名称"
        '
        'DrawingPropertyNameLabel
        '
        Me.DrawingPropertyNameLabel.AutoSize = True
        CustomFormatter14.FormatPattern = ""
        Me.DrawingPropertyNameLabel.CustomFormatter = CustomFormatter14
        Me.DrawingPropertyNameLabel.Location = New System.Drawing.Point(16, 50)
        Me.DrawingPropertyNameLabel.Name = "DrawingPropertyNameLabel"
        Me.DrawingPropertyNameLabel.Size = New System.Drawing.Size(41, 12)
        Me.DrawingPropertyNameLabel.TabIndex = 3
        Me.DrawingPropertyNameLabel.Text = "物件名"
        Me.DrawingPropertyNameLabel.Value = "物件名"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.LocalDocumentGroupBox)
        Me.TabPage5.Controls.Add(Me.UrlLinkLabel)
        Me.TabPage5.Controls.Add(Me.UrlLinkTextBox)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(967, 374)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "ドキュメントリンク"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'LocalDocumentGroupBox
        '
        Me.LocalDocumentGroupBox.Controls.Add(Me.LocalDocumentSheet)
        Me.LocalDocumentGroupBox.Controls.Add(Me.LocalDocumentFlowLayoutPanel)
        Me.LocalDocumentGroupBox.Location = New System.Drawing.Point(14, 66)
        Me.LocalDocumentGroupBox.Name = "LocalDocumentGroupBox"
        Me.LocalDocumentGroupBox.Padding = New System.Windows.Forms.Padding(7)
        Me.LocalDocumentGroupBox.Size = New System.Drawing.Size(936, 283)
        Me.LocalDocumentGroupBox.TabIndex = 3
        Me.LocalDocumentGroupBox.TabStop = False
        Me.LocalDocumentGroupBox.Text = "Local Document Links"
        '
        'LocalDocumentSheet
        '
        Me.LocalDocumentSheet.AllowDragDropRange = False
        Me.LocalDocumentSheet.AllowDropDown = False
        Me.LocalDocumentSheet.Data = CType(resources.GetObject("LocalDocumentSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.LocalDocumentSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LocalDocumentSheet.Location = New System.Drawing.Point(7, 51)
        MessageManager5.Resource = Nothing
        Me.LocalDocumentSheet.MessageManager = MessageManager5
        Me.LocalDocumentSheet.Name = "LocalDocumentSheet"
        Me.LocalDocumentSheet.Size = New System.Drawing.Size(922, 225)
        Me.LocalDocumentSheet.SortEnabled = False
        Me.LocalDocumentSheet.SortKey = -1
        Me.LocalDocumentSheet.SortKeyCompare = ColumnCompare5
        Me.LocalDocumentSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.LocalDocumentSheet.TabIndex = 1
        '
        'LocalDocumentFlowLayoutPanel
        '
        Me.LocalDocumentFlowLayoutPanel.Controls.Add(Me.LocalDocumentDeleteButton)
        Me.LocalDocumentFlowLayoutPanel.Controls.Add(Me.LocalDocumentEditButton)
        Me.LocalDocumentFlowLayoutPanel.Controls.Add(Me.LocalDocumentAddButton)
        Me.LocalDocumentFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LocalDocumentFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.LocalDocumentFlowLayoutPanel.Location = New System.Drawing.Point(7, 19)
        Me.LocalDocumentFlowLayoutPanel.Name = "LocalDocumentFlowLayoutPanel"
        Me.LocalDocumentFlowLayoutPanel.Size = New System.Drawing.Size(922, 32)
        Me.LocalDocumentFlowLayoutPanel.TabIndex = 0
        '
        'LocalDocumentDeleteButton
        '
        Me.LocalDocumentDeleteButton.AutoSize = True
        Me.LocalDocumentDeleteButton.Location = New System.Drawing.Point(844, 3)
        Me.LocalDocumentDeleteButton.Name = "LocalDocumentDeleteButton"
        Me.LocalDocumentDeleteButton.Size = New System.Drawing.Size(75, 23)
        Me.LocalDocumentDeleteButton.TabIndex = 2
        Me.LocalDocumentDeleteButton.Text = "Delete"
        Me.LocalDocumentDeleteButton.UseVisualStyleBackColor = True
        '
        'LocalDocumentEditButton
        '
        Me.LocalDocumentEditButton.AutoSize = True
        Me.LocalDocumentEditButton.Location = New System.Drawing.Point(763, 3)
        Me.LocalDocumentEditButton.Name = "LocalDocumentEditButton"
        Me.LocalDocumentEditButton.Size = New System.Drawing.Size(75, 23)
        Me.LocalDocumentEditButton.TabIndex = 1
        Me.LocalDocumentEditButton.Text = "Edit"
        Me.LocalDocumentEditButton.UseVisualStyleBackColor = True
        '
        'LocalDocumentAddButton
        '
        Me.LocalDocumentAddButton.AutoSize = True
        Me.LocalDocumentAddButton.Location = New System.Drawing.Point(682, 3)
        Me.LocalDocumentAddButton.Name = "LocalDocumentAddButton"
        Me.LocalDocumentAddButton.Size = New System.Drawing.Size(75, 23)
        Me.LocalDocumentAddButton.TabIndex = 0
        Me.LocalDocumentAddButton.Text = "Add"
        Me.LocalDocumentAddButton.UseVisualStyleBackColor = True
        '
        'UrlLinkLabel
        '
        Me.UrlLinkLabel.AutoSize = True
        CustomFormatter15.FormatPattern = ""
        Me.UrlLinkLabel.CustomFormatter = CustomFormatter15
        Me.UrlLinkLabel.Location = New System.Drawing.Point(22, 10)
        Me.UrlLinkLabel.Name = "UrlLinkLabel"
        Me.UrlLinkLabel.Size = New System.Drawing.Size(52, 12)
        Me.UrlLinkLabel.TabIndex = 2
        Me.UrlLinkLabel.Text = "URL Link"
        Me.UrlLinkLabel.Value = "URL Link"
        '
        'SettingDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(994, 492)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tool"
        Me.PipingSpecificGroupBox.ResumeLayout(False)
        Me.PipingSpecificGroupBox.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.DialogGroupBox.ResumeLayout(False)
        Me.ViewSettingGroupBox.ResumeLayout(False)
        CType(Me.ViewSettingSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.OutdoorCheckGroupBox.ResumeLayout(False)
        Me.OutdoorCheckGroupBox.PerformLayout()
        Me.EquivalentFactorGroupBox.ResumeLayout(False)
        Me.EquivalentFactorGroupBox.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.EquivalentFactorNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IndoorCheckGroupBox.ResumeLayout(False)
        Me.IndoorCheckGroupBox.PerformLayout()
        Me.IndoorCapacityCheckFlowLayoutPanel.ResumeLayout(False)
        Me.IndoorCapacityCheckFlowLayoutPanel.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.OutputGroupBox.ResumeLayout(False)
        Me.BasicTabControl1.ResumeLayout(False)
        Me.CadAndPdfTabPage.ResumeLayout(False)
        Me.OutputCentralControllerGroupBox.ResumeLayout(False)
        Me.OutputCentralControllerGroupBox.PerformLayout()
        Me.OutputLineTypeGroupBox.ResumeLayout(False)
        Me.OutputLineTypeFlowLayoutPanel.ResumeLayout(False)
        Me.OutputLineTypeFlowLayoutPanel.PerformLayout()
        Me.OutputIndoorGroupBox.ResumeLayout(False)
        Me.OutputIndoorGroupBox.PerformLayout()
        Me.OutputPipeGroupBox.ResumeLayout(False)
        Me.OutputPipeGroupBox.PerformLayout()
        Me.OutputOutdoorGroupBox.ResumeLayout(False)
        Me.OutputOutdoorGroupBox.PerformLayout()
        Me.TableTabPage.ResumeLayout(False)
        Me.TableOutdoorGroupBox.ResumeLayout(False)
        CType(Me.TableOutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableIndoorGroupBox.ResumeLayout(False)
        CType(Me.TableIndoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableSystemGroupBox.ResumeLayout(False)
        CType(Me.TableSystemSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.DrawingGroupBox.ResumeLayout(False)
        Me.DrawingGroupBox.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.LocalDocumentGroupBox.ResumeLayout(False)
        CType(Me.LocalDocumentSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LocalDocumentFlowLayoutPanel.ResumeLayout(False)
        Me.LocalDocumentFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
