<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectDialog
    Inherits Midarel.St.BaseWindow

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
        Me.components = New System.ComponentModel.Container()
        Dim CustomFormatter7 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectDialog))
        Dim MessageManager5 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim MessageManager6 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Dim CustomFormatter8 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter9 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter10 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter11 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter12 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter13 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter14 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter15 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter16 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter17 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter18 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter19 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter20 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter21 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter5 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter6 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter22 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Me.PropertyNameTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.CustomerNameComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MasterToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RequiredToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.CategoriesColorPictureBox = New System.Windows.Forms.PictureBox()
        Me.CategoriesColorSelector = New Infragistics.Win.UltraImageEditor.ColorSelector()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.NewConstructionRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.EstablishedRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.FirstBracketLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ReplacementRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.ExpansionRadioButton = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.LastBracketLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.DeviceInformationGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox()
        Me.DeviceInformationSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.SystemInformationGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox()
        Me.SystemInformationSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.PersonInChargeComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.InstallerNameComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.CommentsTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.AddressTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.ContactNameComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox()
        Me.PropertyNoTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.EditCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox()
        Me.CreateCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox()
        Me.EditDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.CommissioningDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.InstallDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.CreateDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.NoTextBox = New VALRIVIA.Framework.UI.Forms.Control.BasicTextBox()
        Me.ContactNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.InstallLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.BuildingLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.PersonInChargeLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.PropertyNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CreateLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CommentsLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CustomerNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.InstallerNameLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.EditLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CommissioningLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.PropertyNoLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.AddressLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.CategoriesColorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.NoLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ColorPopupControlContainer = New Infragistics.Win.Misc.UltraPopupControlContainer(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        CType(Me.CategoriesColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.DeviceInformationGroupBox.SuspendLayout()
        CType(Me.DeviceInformationSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SystemInformationGroupBox.SuspendLayout()
        CType(Me.SystemInformationSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'PropertyNameTextBox
        '
        CustomFormatter7.FormatPattern = ""
        Me.PropertyNameTextBox.CustomFormatter = CustomFormatter7
        Me.PropertyNameTextBox.HighlightText = True
        Me.PropertyNameTextBox.Location = New System.Drawing.Point(177, 196)
        Me.PropertyNameTextBox.MaxLength = 128
        Me.PropertyNameTextBox.Name = "PropertyNameTextBox"
        Me.PropertyNameTextBox.Size = New System.Drawing.Size(419, 19)
        Me.PropertyNameTextBox.TabIndex = 13
        '
        'CustomerNameComboBox
        '
        Me.CustomerNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CustomerNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CustomerNameComboBox.Location = New System.Drawing.Point(177, 232)
        Me.CustomerNameComboBox.MaxLength = 128
        Me.CustomerNameComboBox.Name = "CustomerNameComboBox"
        Me.CustomerNameComboBox.Size = New System.Drawing.Size(419, 20)
        Me.CustomerNameComboBox.Sorted = True
        Me.CustomerNameComboBox.TabIndex = 15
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CategoriesColorPictureBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CategoriesColorSelector)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.FlowLayoutPanel1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.DeviceInformationGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SystemInformationGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PersonInChargeComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.InstallerNameComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CommentsTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.AddressTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ContactNameComboBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PropertyNoTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.EditCheckBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CreateCheckBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.EditDateTimePicker)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CommissioningDateTimePicker)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.InstallDateTimePicker)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CreateDateTimePicker)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.NoTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ContactNameLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.InstallLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BuildingLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PersonInChargeLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PropertyNameLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CreateLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CommentsLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CustomerNameLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.InstallerNameLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.EditLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CommissioningLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PropertyNoLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.AddressLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CategoriesColorLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.NoLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.PropertyNameTextBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CustomerNameComboBox)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(954, 561)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(954, 635)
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MasterToolStripStatusLabel, Me.RequiredToolStripStatusLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(954, 23)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
        '
        'MasterToolStripStatusLabel
        '
        Me.MasterToolStripStatusLabel.Name = "MasterToolStripStatusLabel"
        Me.MasterToolStripStatusLabel.Size = New System.Drawing.Size(0, 18)
        '
        'RequiredToolStripStatusLabel
        '
        Me.RequiredToolStripStatusLabel.Name = "RequiredToolStripStatusLabel"
        Me.RequiredToolStripStatusLabel.Size = New System.Drawing.Size(177, 18)
        Me.RequiredToolStripStatusLabel.Text = "(*) is compulsory input item."
        '
        'RunModeToolStripLabel
        '
        Me.RunModeToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RunModeToolStripLabel.Name = "RunModeToolStripLabel"
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, 21)
        Me.RunModeToolStripLabel.Tag = "RunMode"
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'CategoriesColorPictureBox
        '
        Me.CategoriesColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CategoriesColorPictureBox.Location = New System.Drawing.Point(496, 9)
        Me.CategoriesColorPictureBox.Name = "CategoriesColorPictureBox"
        Me.CategoriesColorPictureBox.Size = New System.Drawing.Size(100, 32)
        Me.CategoriesColorPictureBox.TabIndex = 33
        Me.CategoriesColorPictureBox.TabStop = False
        '
        'CategoriesColorSelector
        '
        Me.CategoriesColorSelector.ColorSelectorMode = Infragistics.Win.ColorSelectorMode.Palette
        Me.CategoriesColorSelector.IncludeKnownColors = False
        Me.CategoriesColorSelector.Location = New System.Drawing.Point(496, 47)
        Me.CategoriesColorSelector.Name = "CategoriesColorSelector"
        Me.CategoriesColorSelector.Size = New System.Drawing.Size(98, 81)
        Me.CategoriesColorSelector.TabIndex = 32
        Me.CategoriesColorSelector.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.NewConstructionRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.EstablishedRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.FirstBracketLabel)
        Me.FlowLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2)
        Me.FlowLayoutPanel1.Controls.Add(Me.LastBracketLabel)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(177, 121)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(419, 23)
        Me.FlowLayoutPanel1.TabIndex = 9
        '
        'NewConstructionRadioButton
        '
        Me.NewConstructionRadioButton.AutoSize = True
        Me.NewConstructionRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.NewConstructionRadioButton.Name = "NewConstructionRadioButton"
        Me.NewConstructionRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.NewConstructionRadioButton.TabIndex = 0
        Me.NewConstructionRadioButton.TabStop = True
        Me.NewConstructionRadioButton.Text = "新築"
        Me.NewConstructionRadioButton.UseVisualStyleBackColor = True
        '
        'EstablishedRadioButton
        '
        Me.EstablishedRadioButton.AutoSize = True
        Me.EstablishedRadioButton.Location = New System.Drawing.Point(56, 3)
        Me.EstablishedRadioButton.Name = "EstablishedRadioButton"
        Me.EstablishedRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.EstablishedRadioButton.TabIndex = 1
        Me.EstablishedRadioButton.TabStop = True
        Me.EstablishedRadioButton.Text = "既設"
        Me.EstablishedRadioButton.UseVisualStyleBackColor = True
        '
        'FirstBracketLabel
        '
        Me.FirstBracketLabel.AutoSize = True
        CustomFormatter1.FormatPattern = ""
        Me.FirstBracketLabel.CustomFormatter = CustomFormatter1
        Me.FirstBracketLabel.Location = New System.Drawing.Point(106, 0)
        Me.FirstBracketLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.FirstBracketLabel.Name = "FirstBracketLabel"
        Me.FirstBracketLabel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.FirstBracketLabel.Size = New System.Drawing.Size(9, 16)
        Me.FirstBracketLabel.TabIndex = 2
        Me.FirstBracketLabel.Text = "("
        Me.FirstBracketLabel.Value = "("
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.ReplacementRadioButton)
        Me.FlowLayoutPanel2.Controls.Add(Me.ExpansionRadioButton)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(115, 0)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(120, 22)
        Me.FlowLayoutPanel2.TabIndex = 3
        '
        'ReplacementRadioButton
        '
        Me.ReplacementRadioButton.AutoSize = True
        Me.ReplacementRadioButton.Location = New System.Drawing.Point(0, 3)
        Me.ReplacementRadioButton.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.ReplacementRadioButton.Name = "ReplacementRadioButton"
        Me.ReplacementRadioButton.Size = New System.Drawing.Size(67, 16)
        Me.ReplacementRadioButton.TabIndex = 0
        Me.ReplacementRadioButton.TabStop = True
        Me.ReplacementRadioButton.Text = "リプレース"
        Me.ReplacementRadioButton.UseVisualStyleBackColor = True
        '
        'ExpansionRadioButton
        '
        Me.ExpansionRadioButton.AutoSize = True
        Me.ExpansionRadioButton.Location = New System.Drawing.Point(73, 3)
        Me.ExpansionRadioButton.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.ExpansionRadioButton.Name = "ExpansionRadioButton"
        Me.ExpansionRadioButton.Size = New System.Drawing.Size(47, 16)
        Me.ExpansionRadioButton.TabIndex = 1
        Me.ExpansionRadioButton.TabStop = True
        Me.ExpansionRadioButton.Text = "増設"
        Me.ExpansionRadioButton.UseVisualStyleBackColor = True
        '
        'LastBracketLabel
        '
        Me.LastBracketLabel.AutoSize = True
        CustomFormatter2.FormatPattern = ""
        Me.LastBracketLabel.CustomFormatter = CustomFormatter2
        Me.LastBracketLabel.Location = New System.Drawing.Point(235, 0)
        Me.LastBracketLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LastBracketLabel.Name = "LastBracketLabel"
        Me.LastBracketLabel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.LastBracketLabel.Size = New System.Drawing.Size(9, 16)
        Me.LastBracketLabel.TabIndex = 4
        Me.LastBracketLabel.Text = ")"
        Me.LastBracketLabel.Value = ")"
        '
        'DeviceInformationGroupBox
        '
        Me.DeviceInformationGroupBox.Controls.Add(Me.DeviceInformationSheet)
        Me.DeviceInformationGroupBox.Location = New System.Drawing.Point(605, 288)
        Me.DeviceInformationGroupBox.Name = "DeviceInformationGroupBox"
        Me.DeviceInformationGroupBox.Padding = New System.Windows.Forms.Padding(9, 6, 9, 9)
        Me.DeviceInformationGroupBox.Size = New System.Drawing.Size(340, 255)
        Me.DeviceInformationGroupBox.TabIndex = 31
        Me.DeviceInformationGroupBox.TabStop = False
        Me.DeviceInformationGroupBox.Text = "機器情報"
        '
        'DeviceInformationSheet
        '
        Me.DeviceInformationSheet.AllowDragDropRange = False
        Me.DeviceInformationSheet.AllowDropDown = False
        Me.DeviceInformationSheet.Data = CType(resources.GetObject("DeviceInformationSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.DeviceInformationSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DeviceInformationSheet.Location = New System.Drawing.Point(9, 18)
        MessageManager5.Resource = Nothing
        Me.DeviceInformationSheet.MessageManager = MessageManager5
        Me.DeviceInformationSheet.Name = "DeviceInformationSheet"
        Me.DeviceInformationSheet.Size = New System.Drawing.Size(322, 228)
        Me.DeviceInformationSheet.SortEnabled = False
        Me.DeviceInformationSheet.SortKey = -1
        Me.DeviceInformationSheet.SortKeyCompare = ColumnCompare3
        Me.DeviceInformationSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.DeviceInformationSheet.TabIndex = 0
        Me.DeviceInformationSheet.TabStop = False
        '
        'SystemInformationGroupBox
        '
        Me.SystemInformationGroupBox.Controls.Add(Me.SystemInformationSheet)
        Me.SystemInformationGroupBox.Location = New System.Drawing.Point(605, 11)
        Me.SystemInformationGroupBox.Name = "SystemInformationGroupBox"
        Me.SystemInformationGroupBox.Padding = New System.Windows.Forms.Padding(9, 6, 9, 9)
        Me.SystemInformationGroupBox.Size = New System.Drawing.Size(340, 255)
        Me.SystemInformationGroupBox.TabIndex = 30
        Me.SystemInformationGroupBox.TabStop = False
        Me.SystemInformationGroupBox.Text = "システム情報"
        '
        'SystemInformationSheet
        '
        Me.SystemInformationSheet.AllowDragDropRange = False
        Me.SystemInformationSheet.AllowDropDown = False
        Me.SystemInformationSheet.Data = CType(resources.GetObject("SystemInformationSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.SystemInformationSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SystemInformationSheet.Location = New System.Drawing.Point(9, 18)
        MessageManager6.Resource = Nothing
        Me.SystemInformationSheet.MessageManager = MessageManager6
        Me.SystemInformationSheet.Name = "SystemInformationSheet"
        Me.SystemInformationSheet.Size = New System.Drawing.Size(322, 228)
        Me.SystemInformationSheet.SortEnabled = False
        Me.SystemInformationSheet.SortKey = -1
        Me.SystemInformationSheet.SortKeyCompare = ColumnCompare4
        Me.SystemInformationSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.SystemInformationSheet.TabIndex = 0
        Me.SystemInformationSheet.TabStop = False
        '
        'PersonInChargeComboBox
        '
        Me.PersonInChargeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.PersonInChargeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.PersonInChargeComboBox.FormattingEnabled = True
        Me.PersonInChargeComboBox.Location = New System.Drawing.Point(177, 465)
        Me.PersonInChargeComboBox.Name = "PersonInChargeComboBox"
        Me.PersonInChargeComboBox.Size = New System.Drawing.Size(419, 20)
        Me.PersonInChargeComboBox.Sorted = True
        Me.PersonInChargeComboBox.TabIndex = 27
        '
        'InstallerNameComboBox
        '
        Me.InstallerNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.InstallerNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.InstallerNameComboBox.FormattingEnabled = True
        Me.InstallerNameComboBox.Location = New System.Drawing.Point(177, 355)
        Me.InstallerNameComboBox.Name = "InstallerNameComboBox"
        Me.InstallerNameComboBox.Size = New System.Drawing.Size(419, 20)
        Me.InstallerNameComboBox.Sorted = True
        Me.InstallerNameComboBox.TabIndex = 21
        '
        'CommentsTextBox
        '
        CustomFormatter8.FormatPattern = ""
        Me.CommentsTextBox.CustomFormatter = CustomFormatter8
        Me.CommentsTextBox.HighlightText = True
        Me.CommentsTextBox.Location = New System.Drawing.Point(177, 494)
        Me.CommentsTextBox.Multiline = True
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(419, 49)
        Me.CommentsTextBox.TabIndex = 29
        '
        'AddressTextBox
        '
        CustomFormatter9.FormatPattern = ""
        Me.AddressTextBox.CustomFormatter = CustomFormatter9
        Me.AddressTextBox.HighlightText = True
        Me.AddressTextBox.Location = New System.Drawing.Point(177, 297)
        Me.AddressTextBox.Multiline = True
        Me.AddressTextBox.Name = "AddressTextBox"
        Me.AddressTextBox.Size = New System.Drawing.Size(419, 49)
        Me.AddressTextBox.TabIndex = 19
        '
        'ContactNameComboBox
        '
        Me.ContactNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ContactNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ContactNameComboBox.FormattingEnabled = True
        Me.ContactNameComboBox.Location = New System.Drawing.Point(177, 268)
        Me.ContactNameComboBox.Name = "ContactNameComboBox"
        Me.ContactNameComboBox.Size = New System.Drawing.Size(419, 20)
        Me.ContactNameComboBox.Sorted = True
        Me.ContactNameComboBox.TabIndex = 17
        '
        'PropertyNoTextBox
        '
        CustomFormatter10.FormatPattern = ""
        Me.PropertyNoTextBox.CustomFormatter = CustomFormatter10
        Me.PropertyNoTextBox.HighlightText = True
        Me.PropertyNoTextBox.Location = New System.Drawing.Point(177, 160)
        Me.PropertyNoTextBox.Name = "PropertyNoTextBox"
        Me.PropertyNoTextBox.Size = New System.Drawing.Size(240, 19)
        Me.PropertyNoTextBox.TabIndex = 11
        '
        'EditCheckBox
        '
        Me.EditCheckBox.AutoSize = True
        Me.EditCheckBox.Location = New System.Drawing.Point(423, 88)
        Me.EditCheckBox.Name = "EditCheckBox"
        Me.EditCheckBox.Size = New System.Drawing.Size(48, 16)
        Me.EditCheckBox.TabIndex = 7
        Me.EditCheckBox.Text = "編集"
        Me.EditCheckBox.UseVisualStyleBackColor = True
        '
        'CreateCheckBox
        '
        Me.CreateCheckBox.AutoSize = True
        Me.CreateCheckBox.Location = New System.Drawing.Point(423, 52)
        Me.CreateCheckBox.Name = "CreateCheckBox"
        Me.CreateCheckBox.Size = New System.Drawing.Size(48, 16)
        Me.CreateCheckBox.TabIndex = 4
        Me.CreateCheckBox.Text = "編集"
        Me.CreateCheckBox.UseVisualStyleBackColor = True
        '
        'EditDateTimePicker
        '
        Me.EditDateTimePicker.CustomFormat = "yyyy年 M月 d日(ddd) H:mm:ss"
        Me.EditDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EditDateTimePicker.Location = New System.Drawing.Point(177, 86)
        Me.EditDateTimePicker.Name = "EditDateTimePicker"
        Me.EditDateTimePicker.Size = New System.Drawing.Size(240, 19)
        Me.EditDateTimePicker.TabIndex = 6
        '
        'CommissioningDateTimePicker
        '
        Me.CommissioningDateTimePicker.CustomFormat = "yyyy年 M月 d日(ddd)"
        Me.CommissioningDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CommissioningDateTimePicker.Location = New System.Drawing.Point(177, 428)
        Me.CommissioningDateTimePicker.Name = "CommissioningDateTimePicker"
        Me.CommissioningDateTimePicker.Size = New System.Drawing.Size(240, 19)
        Me.CommissioningDateTimePicker.TabIndex = 25
        '
        'InstallDateTimePicker
        '
        Me.InstallDateTimePicker.CustomFormat = "yyyy年 M月 d日(ddd)"
        Me.InstallDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.InstallDateTimePicker.Location = New System.Drawing.Point(177, 391)
        Me.InstallDateTimePicker.Name = "InstallDateTimePicker"
        Me.InstallDateTimePicker.Size = New System.Drawing.Size(240, 19)
        Me.InstallDateTimePicker.TabIndex = 23
        '
        'CreateDateTimePicker
        '
        Me.CreateDateTimePicker.CustomFormat = "yyyy年 M月 d日(ddd) H:mm:ss"
        Me.CreateDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CreateDateTimePicker.Location = New System.Drawing.Point(177, 50)
        Me.CreateDateTimePicker.Name = "CreateDateTimePicker"
        Me.CreateDateTimePicker.Size = New System.Drawing.Size(240, 19)
        Me.CreateDateTimePicker.TabIndex = 3
        '
        'NoTextBox
        '
        CustomFormatter11.FormatPattern = ""
        Me.NoTextBox.CustomFormatter = CustomFormatter11
        Me.NoTextBox.Location = New System.Drawing.Point(177, 16)
        Me.NoTextBox.Name = "NoTextBox"
        Me.NoTextBox.ReadOnly = True
        Me.NoTextBox.Size = New System.Drawing.Size(120, 19)
        Me.NoTextBox.TabIndex = 1
        Me.NoTextBox.TabStop = False
        Me.NoTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ContactNameLabel
        '
        Me.ContactNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter12.FormatPattern = ""
        Me.ContactNameLabel.CustomFormatter = CustomFormatter12
        Me.ContactNameLabel.Location = New System.Drawing.Point(8, 261)
        Me.ContactNameLabel.Name = "ContactNameLabel"
        Me.ContactNameLabel.Size = New System.Drawing.Size(160, 32)
        Me.ContactNameLabel.TabIndex = 16
        Me.ContactNameLabel.Text = "担当者名"
        Me.ContactNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ContactNameLabel.Value = "担当者名"
        '
        'InstallLabel
        '
        Me.InstallLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter13.FormatPattern = ""
        Me.InstallLabel.CustomFormatter = CustomFormatter13
        Me.InstallLabel.Location = New System.Drawing.Point(8, 386)
        Me.InstallLabel.Name = "InstallLabel"
        Me.InstallLabel.Size = New System.Drawing.Size(160, 32)
        Me.InstallLabel.TabIndex = 22
        Me.InstallLabel.Text = "据付日"
        Me.InstallLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.InstallLabel.Value = "据付日"
        '
        'BuildingLabel
        '
        Me.BuildingLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter14.FormatPattern = ""
        Me.BuildingLabel.CustomFormatter = CustomFormatter14
        Me.BuildingLabel.Location = New System.Drawing.Point(8, 117)
        Me.BuildingLabel.Name = "BuildingLabel"
        Me.BuildingLabel.Size = New System.Drawing.Size(160, 32)
        Me.BuildingLabel.TabIndex = 8
        Me.BuildingLabel.Text = "建物情報"
        Me.BuildingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BuildingLabel.Value = "建物情報"
        '
        'PersonInChargeLabel
        '
        Me.PersonInChargeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter15.FormatPattern = ""
        Me.PersonInChargeLabel.CustomFormatter = CustomFormatter15
        Me.PersonInChargeLabel.Location = New System.Drawing.Point(8, 458)
        Me.PersonInChargeLabel.Name = "PersonInChargeLabel"
        Me.PersonInChargeLabel.Size = New System.Drawing.Size(160, 32)
        Me.PersonInChargeLabel.TabIndex = 26
        Me.PersonInChargeLabel.Text = "担当者"
        Me.PersonInChargeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PersonInChargeLabel.Value = "担当者"
        '
        'PropertyNameLabel
        '
        Me.PropertyNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter16.FormatPattern = ""
        Me.PropertyNameLabel.CustomFormatter = CustomFormatter16
        Me.PropertyNameLabel.Location = New System.Drawing.Point(8, 189)
        Me.PropertyNameLabel.Name = "PropertyNameLabel"
        Me.PropertyNameLabel.Size = New System.Drawing.Size(160, 32)
        Me.PropertyNameLabel.TabIndex = 12
        Me.PropertyNameLabel.Text = "物件名称"
        Me.PropertyNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PropertyNameLabel.Value = "物件名称"
        '
        'CreateLabel
        '
        Me.CreateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter17.FormatPattern = ""
        Me.CreateLabel.CustomFormatter = CustomFormatter17
        Me.CreateLabel.Location = New System.Drawing.Point(8, 45)
        Me.CreateLabel.Name = "CreateLabel"
        Me.CreateLabel.Size = New System.Drawing.Size(160, 32)
        Me.CreateLabel.TabIndex = 2
        Me.CreateLabel.Text = "作成日"
        Me.CreateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CreateLabel.Value = "作成日"
        '
        'CommentsLabel
        '
        Me.CommentsLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter18.FormatPattern = ""
        Me.CommentsLabel.CustomFormatter = CustomFormatter18
        Me.CommentsLabel.Location = New System.Drawing.Point(8, 494)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(160, 49)
        Me.CommentsLabel.TabIndex = 28
        Me.CommentsLabel.Text = "備考"
        Me.CommentsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CommentsLabel.Value = "備考"
        '
        'CustomerNameLabel
        '
        Me.CustomerNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter19.FormatPattern = ""
        Me.CustomerNameLabel.CustomFormatter = CustomFormatter19
        Me.CustomerNameLabel.Location = New System.Drawing.Point(8, 225)
        Me.CustomerNameLabel.Name = "CustomerNameLabel"
        Me.CustomerNameLabel.Size = New System.Drawing.Size(160, 32)
        Me.CustomerNameLabel.TabIndex = 14
        Me.CustomerNameLabel.Text = "顧客名称"
        Me.CustomerNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CustomerNameLabel.Value = "顧客名称"
        '
        'InstallerNameLabel
        '
        Me.InstallerNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter20.FormatPattern = ""
        Me.InstallerNameLabel.CustomFormatter = CustomFormatter20
        Me.InstallerNameLabel.Location = New System.Drawing.Point(8, 350)
        Me.InstallerNameLabel.Name = "InstallerNameLabel"
        Me.InstallerNameLabel.Size = New System.Drawing.Size(160, 32)
        Me.InstallerNameLabel.TabIndex = 20
        Me.InstallerNameLabel.Text = "据付業者"
        Me.InstallerNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.InstallerNameLabel.Value = "据付業者"
        '
        'EditLabel
        '
        Me.EditLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter21.FormatPattern = ""
        Me.EditLabel.CustomFormatter = CustomFormatter21
        Me.EditLabel.Location = New System.Drawing.Point(8, 81)
        Me.EditLabel.Name = "EditLabel"
        Me.EditLabel.Size = New System.Drawing.Size(160, 32)
        Me.EditLabel.TabIndex = 5
        Me.EditLabel.Text = "編集日"
        Me.EditLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.EditLabel.Value = "編集日"
        '
        'CommissioningLabel
        '
        Me.CommissioningLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter3.FormatPattern = ""
        Me.CommissioningLabel.CustomFormatter = CustomFormatter3
        Me.CommissioningLabel.Location = New System.Drawing.Point(8, 422)
        Me.CommissioningLabel.Name = "CommissioningLabel"
        Me.CommissioningLabel.Size = New System.Drawing.Size(160, 32)
        Me.CommissioningLabel.TabIndex = 24
        Me.CommissioningLabel.Text = "試運転日"
        Me.CommissioningLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CommissioningLabel.Value = "試運転日"
        '
        'PropertyNoLabel
        '
        Me.PropertyNoLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter4.FormatPattern = ""
        Me.PropertyNoLabel.CustomFormatter = CustomFormatter4
        Me.PropertyNoLabel.Location = New System.Drawing.Point(8, 153)
        Me.PropertyNoLabel.Name = "PropertyNoLabel"
        Me.PropertyNoLabel.Size = New System.Drawing.Size(160, 32)
        Me.PropertyNoLabel.TabIndex = 10
        Me.PropertyNoLabel.Text = "物件番号"
        Me.PropertyNoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PropertyNoLabel.Value = "物件番号"
        '
        'AddressLabel
        '
        Me.AddressLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter5.FormatPattern = ""
        Me.AddressLabel.CustomFormatter = CustomFormatter5
        Me.AddressLabel.Location = New System.Drawing.Point(8, 297)
        Me.AddressLabel.Name = "AddressLabel"
        Me.AddressLabel.Size = New System.Drawing.Size(160, 49)
        Me.AddressLabel.TabIndex = 18
        Me.AddressLabel.Text = "住所"
        Me.AddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AddressLabel.Value = "住所"
        '
        'CategoriesColorLabel
        '
        Me.CategoriesColorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter6.FormatPattern = ""
        Me.CategoriesColorLabel.CustomFormatter = CustomFormatter6
        Me.CategoriesColorLabel.Location = New System.Drawing.Point(330, 9)
        Me.CategoriesColorLabel.Name = "CategoriesColorLabel"
        Me.CategoriesColorLabel.Size = New System.Drawing.Size(160, 32)
        Me.CategoriesColorLabel.TabIndex = 0
        Me.CategoriesColorLabel.Text = "Categories Color"
        Me.CategoriesColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CategoriesColorLabel.Value = "Categories Color"
        '
        'NoLabel
        '
        Me.NoLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter22.FormatPattern = ""
        Me.NoLabel.CustomFormatter = CustomFormatter22
        Me.NoLabel.Location = New System.Drawing.Point(8, 9)
        Me.NoLabel.Name = "NoLabel"
        Me.NoLabel.Size = New System.Drawing.Size(160, 32)
        Me.NoLabel.TabIndex = 0
        Me.NoLabel.Text = "No"
        Me.NoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NoLabel.Value = "No"
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(954, 26)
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(35, 25)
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
        'ColorPopupControlContainer
        '
        Me.ColorPopupControlContainer.PopupControl = Me.CategoriesColorSelector
        '
        'ProjectDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(954, 635)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProjectDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Project"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        CType(Me.CategoriesColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.DeviceInformationGroupBox.ResumeLayout(False)
        CType(Me.DeviceInformationSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SystemInformationGroupBox.ResumeLayout(False)
        CType(Me.SystemInformationSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PropertyNameTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents CustomerNameComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents MasterToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NoTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents ContactNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents InstallLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents BuildingLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents PersonInChargeLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents PropertyNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CreateLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CommentsLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CustomerNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents InstallerNameLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents EditLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CommissioningLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents PropertyNoLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents AddressLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents NoLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EstablishedRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents NewConstructionRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents EditCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents CreateCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents EditDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents CreateDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DeviceInformationGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents SystemInformationGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents PersonInChargeComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents InstallerNameComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents CommentsTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents AddressTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents ContactNameComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents PropertyNoTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents CommissioningDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents InstallDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents SystemInformationSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents DeviceInformationSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LastBracketLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ExpansionRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents ReplacementRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents FirstBracketLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents RequiredToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents CategoriesColorSelector As Infragistics.Win.UltraImageEditor.ColorSelector
    Friend WithEvents ColorPopupControlContainer As Infragistics.Win.Misc.UltraPopupControlContainer
    Friend WithEvents CategoriesColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents CategoriesColorLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
End Class
