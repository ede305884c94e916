Partial Class IndoorUnitDialog
    Inherits BaseWindow

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim CustomFormatter2 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IndoorUnitDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager()
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare()
        Me.IndoorSelectLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.IndoorDataLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel()
        Me.IndoorUnitGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox()
        Me.IndoorUnitFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.IndoorRadioButton01 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton02 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton03 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton04 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton15 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton05 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton06 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton07 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton08 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton09 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton10 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton23 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton11 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton12 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton13 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton25 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton16 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton17 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton14 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton18 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton19 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton20 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton24 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton27 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton28 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton29 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorRadioButton30 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorUnitPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel()
        Me.IndoorDataSheet = New Midarel.St.UI.Forms.Control.SettingSheet()
        Me.IndoorToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationMultiCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OperationOptionalSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSubmittalDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MultiCopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionalSettingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmittalDocumentToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RequiredToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SpringToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LinkToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MasterSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.IndoorRadioButton31 = New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()
        Me.IndoorUnitGroupBox.SuspendLayout()
        Me.IndoorUnitFlowLayoutPanel.SuspendLayout()
        Me.IndoorUnitPanel.SuspendLayout()
        CType(Me.IndoorDataSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MasterSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'IndoorSelectLabel
        '
        Me.IndoorSelectLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter1.FormatPattern = ""
        Me.IndoorSelectLabel.CustomFormatter = CustomFormatter1
        Me.IndoorSelectLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IndoorSelectLabel.Location = New System.Drawing.Point(0, 0)
        Me.IndoorSelectLabel.Name = "IndoorSelectLabel"
        Me.IndoorSelectLabel.Size = New System.Drawing.Size(702, 24)
        Me.IndoorSelectLabel.TabIndex = 7
        Me.IndoorSelectLabel.Text = "Indoor Unit ModelName Select"
        Me.IndoorSelectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.IndoorSelectLabel.Value = "Indoor Unit ModelName Select"
        '
        'IndoorDataLabel
        '
        Me.IndoorDataLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter2.FormatPattern = ""
        Me.IndoorDataLabel.CustomFormatter = CustomFormatter2
        Me.IndoorDataLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IndoorDataLabel.Location = New System.Drawing.Point(0, 0)
        Me.IndoorDataLabel.Name = "IndoorDataLabel"
        Me.IndoorDataLabel.Size = New System.Drawing.Size(702, 24)
        Me.IndoorDataLabel.TabIndex = 9
        Me.IndoorDataLabel.Text = "Indoor Unit Data"
        Me.IndoorDataLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.IndoorDataLabel.Value = "Indoor Unit Data"
        '
        'IndoorUnitGroupBox
        '
        Me.IndoorUnitGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.IndoorUnitGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorUnitGroupBox.Controls.Add(Me.IndoorUnitFlowLayoutPanel)
        Me.IndoorUnitGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.IndoorUnitGroupBox.Location = New System.Drawing.Point(0, 24)
        Me.IndoorUnitGroupBox.Name = "IndoorUnitGroupBox"
        Me.IndoorUnitGroupBox.Padding = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.IndoorUnitGroupBox.Size = New System.Drawing.Size(702, 81)
        Me.IndoorUnitGroupBox.TabIndex = 9
        Me.IndoorUnitGroupBox.TabStop = False
        '
        'IndoorUnitFlowLayoutPanel
        '
        Me.IndoorUnitFlowLayoutPanel.AutoSize = True
        Me.IndoorUnitFlowLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton01)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton02)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton03)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton04)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton15)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton05)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton06)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton07)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton08)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton09)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton10)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton23)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton11)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton12)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton13)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton25)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton16)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton17)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton14)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton18)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton19)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton20)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton24)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton27)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton28)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton31)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton29)
        Me.IndoorUnitFlowLayoutPanel.Controls.Add(Me.IndoorRadioButton30)
        Me.IndoorUnitFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorUnitFlowLayoutPanel.Location = New System.Drawing.Point(3, 13)
        Me.IndoorUnitFlowLayoutPanel.Name = "IndoorUnitFlowLayoutPanel"
        Me.IndoorUnitFlowLayoutPanel.Size = New System.Drawing.Size(696, 65)
        Me.IndoorUnitFlowLayoutPanel.TabIndex = 27
        '
        'IndoorRadioButton01
        '
        Me.IndoorRadioButton01.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton01.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton01.Image = My.Resources.Resources.indoor_4way
        Me.IndoorRadioButton01.Location = New System.Drawing.Point(0, 0)
        Me.IndoorRadioButton01.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton01.Name = "IndoorRadioButton01"
        Me.IndoorRadioButton01.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton01.TabIndex = 1
        Me.IndoorRadioButton01.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton02
        '
        Me.IndoorRadioButton02.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton02.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton02.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton02.Image = My.Resources.Resources.indoor_4wayCompact
        Me.IndoorRadioButton02.Location = New System.Drawing.Point(38, 0)
        Me.IndoorRadioButton02.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton02.Name = "IndoorRadioButton02"
        Me.IndoorRadioButton02.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton02.TabIndex = 2
        Me.IndoorRadioButton02.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton03
        '
        Me.IndoorRadioButton03.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton03.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton03.Image = My.Resources.Resources.indoor_2way
        Me.IndoorRadioButton03.Location = New System.Drawing.Point(76, 0)
        Me.IndoorRadioButton03.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton03.Name = "IndoorRadioButton03"
        Me.IndoorRadioButton03.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton03.TabIndex = 3
        Me.IndoorRadioButton03.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton04
        '
        Me.IndoorRadioButton04.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton04.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton04.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton04.Image = My.Resources.Resources.indoor_1way
        Me.IndoorRadioButton04.Location = New System.Drawing.Point(114, 0)
        Me.IndoorRadioButton04.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton04.Name = "IndoorRadioButton04"
        Me.IndoorRadioButton04.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton04.TabIndex = 4
        Me.IndoorRadioButton04.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton15
        '
        Me.IndoorRadioButton15.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton15.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton15.Image = My.Resources.Resources.indoor_1wayCompact
        Me.IndoorRadioButton15.Location = New System.Drawing.Point(152, 0)
        Me.IndoorRadioButton15.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton15.Name = "IndoorRadioButton15"
        Me.IndoorRadioButton15.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton15.TabIndex = 5
        Me.IndoorRadioButton15.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton05
        '
        Me.IndoorRadioButton05.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton05.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton05.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton05.Image = My.Resources.Resources.ConcealedDuct
        Me.IndoorRadioButton05.Location = New System.Drawing.Point(190, 0)
        Me.IndoorRadioButton05.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton05.Name = "IndoorRadioButton05"
        Me.IndoorRadioButton05.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton05.TabIndex = 6
        Me.IndoorRadioButton05.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton06
        '
        Me.IndoorRadioButton06.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton06.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton06.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton06.Image = My.Resources.Resources.ConcealedDuctHSP
        Me.IndoorRadioButton06.Location = New System.Drawing.Point(228, 0)
        Me.IndoorRadioButton06.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton06.Name = "IndoorRadioButton06"
        Me.IndoorRadioButton06.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton06.TabIndex = 7
        Me.IndoorRadioButton06.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton07
        '
        Me.IndoorRadioButton07.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton07.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton07.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndoorRadioButton07.Image = My.Resources.Resources.SlimDuct
        Me.IndoorRadioButton07.Location = New System.Drawing.Point(266, 0)
        Me.IndoorRadioButton07.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton07.Name = "IndoorRadioButton07"
        Me.IndoorRadioButton07.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton07.TabIndex = 8
        Me.IndoorRadioButton07.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton08
        '
        Me.IndoorRadioButton08.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton08.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton08.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton08.Image = My.Resources.Resources.UnderCeiling
        Me.IndoorRadioButton08.Location = New System.Drawing.Point(304, 0)
        Me.IndoorRadioButton08.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton08.Name = "IndoorRadioButton08"
        Me.IndoorRadioButton08.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton08.TabIndex = 9
        Me.IndoorRadioButton08.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton09
        '
        Me.IndoorRadioButton09.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton09.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton09.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton09.Image = My.Resources.Resources.HighWall1
        Me.IndoorRadioButton09.Location = New System.Drawing.Point(342, 0)
        Me.IndoorRadioButton09.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton09.Name = "IndoorRadioButton09"
        Me.IndoorRadioButton09.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton09.TabIndex = 10
        Me.IndoorRadioButton09.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton10
        '
        Me.IndoorRadioButton10.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton10.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton10.Image = My.Resources.Resources.HighWall2
        Me.IndoorRadioButton10.Location = New System.Drawing.Point(380, 0)
        Me.IndoorRadioButton10.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton10.Name = "IndoorRadioButton10"
        Me.IndoorRadioButton10.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton10.TabIndex = 11
        Me.IndoorRadioButton10.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton23
        '
        Me.IndoorRadioButton23.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton23.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton23.Image = My.Resources.Resources.HighWall3
        Me.IndoorRadioButton23.Location = New System.Drawing.Point(418, 0)
        Me.IndoorRadioButton23.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton23.Name = "IndoorRadioButton23"
        Me.IndoorRadioButton23.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton23.TabIndex = 12
        Me.IndoorRadioButton23.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton11
        '
        Me.IndoorRadioButton11.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton11.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton11.Image = My.Resources.Resources.FSCabinet
        Me.IndoorRadioButton11.Location = New System.Drawing.Point(456, 0)
        Me.IndoorRadioButton11.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton11.Name = "IndoorRadioButton11"
        Me.IndoorRadioButton11.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton11.TabIndex = 13
        Me.IndoorRadioButton11.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton12
        '
        Me.IndoorRadioButton12.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton12.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton12.Image = My.Resources.Resources.FSConcealed
        Me.IndoorRadioButton12.Location = New System.Drawing.Point(494, 0)
        Me.IndoorRadioButton12.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton12.Name = "IndoorRadioButton12"
        Me.IndoorRadioButton12.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton12.TabIndex = 14
        Me.IndoorRadioButton12.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton13
        '
        Me.IndoorRadioButton13.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton13.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton13.Image = My.Resources.Resources.FloorStanding
        Me.IndoorRadioButton13.Location = New System.Drawing.Point(532, 0)
        Me.IndoorRadioButton13.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton13.Name = "IndoorRadioButton13"
        Me.IndoorRadioButton13.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton13.TabIndex = 15
        Me.IndoorRadioButton13.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton25
        '
        Me.IndoorRadioButton25.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton25.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton25.Image = My.Resources.Resources.Console
        Me.IndoorRadioButton25.Location = New System.Drawing.Point(570, 0)
        Me.IndoorRadioButton25.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton25.Name = "IndoorRadioButton25"
        Me.IndoorRadioButton25.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton25.TabIndex = 16
        Me.IndoorRadioButton25.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton16
        '
        Me.IndoorRadioButton16.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton16.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton16.Image = My.Resources.Resources.FSDirect
        Me.IndoorRadioButton16.Location = New System.Drawing.Point(608, 0)
        Me.IndoorRadioButton16.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton16.Name = "IndoorRadioButton16"
        Me.IndoorRadioButton16.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton16.TabIndex = 17
        Me.IndoorRadioButton16.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton17
        '
        Me.IndoorRadioButton17.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton17.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton17.Image = My.Resources.Resources.FSDuct
        Me.IndoorRadioButton17.Location = New System.Drawing.Point(646, 0)
        Me.IndoorRadioButton17.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton17.Name = "IndoorRadioButton17"
        Me.IndoorRadioButton17.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton17.TabIndex = 18
        Me.IndoorRadioButton17.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton14
        '
        Me.IndoorRadioButton14.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton14.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton14.Image = My.Resources.Resources.FAIntake
        Me.IndoorRadioButton14.Location = New System.Drawing.Point(0, 30)
        Me.IndoorRadioButton14.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton14.Name = "IndoorRadioButton14"
        Me.IndoorRadioButton14.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton14.TabIndex = 19
        Me.IndoorRadioButton14.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton18
        '
        Me.IndoorRadioButton18.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton18.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton18.Image = My.Resources.Resources.UCKitchen
        Me.IndoorRadioButton18.Location = New System.Drawing.Point(38, 30)
        Me.IndoorRadioButton18.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton18.Name = "IndoorRadioButton18"
        Me.IndoorRadioButton18.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton18.TabIndex = 20
        Me.IndoorRadioButton18.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton19
        '
        Me.IndoorRadioButton19.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton19.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton19.Location = New System.Drawing.Point(76, 30)
        Me.IndoorRadioButton19.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton19.Name = "IndoorRadioButton19"
        Me.IndoorRadioButton19.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton19.TabIndex = 21
        Me.IndoorRadioButton19.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton20
        '
        Me.IndoorRadioButton20.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton20.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton20.Location = New System.Drawing.Point(114, 30)
        Me.IndoorRadioButton20.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton20.Name = "IndoorRadioButton20"
        Me.IndoorRadioButton20.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton20.TabIndex = 22
        Me.IndoorRadioButton20.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton24
        '
        Me.IndoorRadioButton24.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton24.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton24.Image = My.Resources.Resources.DX_coil
        Me.IndoorRadioButton24.Location = New System.Drawing.Point(152, 30)
        Me.IndoorRadioButton24.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton24.Name = "IndoorRadioButton24"
        Me.IndoorRadioButton24.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton24.TabIndex = 23
        Me.IndoorRadioButton24.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton27
        '
        Me.IndoorRadioButton27.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton27.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton27.Image = My.Resources.Resources.HWM
        Me.IndoorRadioButton27.Location = New System.Drawing.Point(190, 30)
        Me.IndoorRadioButton27.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton27.Name = "IndoorRadioButton27"
        Me.IndoorRadioButton27.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton27.TabIndex = 24
        Me.IndoorRadioButton27.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton28
        '
        Me.IndoorRadioButton28.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton28.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton28.Image = My.Resources.Resources.VerticalDuct
        Me.IndoorRadioButton28.Location = New System.Drawing.Point(228, 30)
        Me.IndoorRadioButton28.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton28.Name = "IndoorRadioButton28"
        Me.IndoorRadioButton28.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton28.TabIndex = 25
        Me.IndoorRadioButton28.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton29
        '
        Me.IndoorRadioButton29.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton29.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton29.Image = My.Resources.Resources.DxIFRA
        Me.IndoorRadioButton29.Location = New System.Drawing.Point(304, 30)
        Me.IndoorRadioButton29.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton29.Name = "IndoorRadioButton29"
        Me.IndoorRadioButton29.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton29.TabIndex = 27
        Me.IndoorRadioButton29.UseVisualStyleBackColor = False
        '
        'IndoorRadioButton30
        '
        Me.IndoorRadioButton30.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton30.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton30.Image = My.Resources.Resources.DxIF0to10
        Me.IndoorRadioButton30.Location = New System.Drawing.Point(342, 30)
        Me.IndoorRadioButton30.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton30.Name = "IndoorRadioButton30"
        Me.IndoorRadioButton30.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton30.TabIndex = 28
        Me.IndoorRadioButton30.UseVisualStyleBackColor = False
        '
        'IndoorUnitPanel
        '
        Me.IndoorUnitPanel.Controls.Add(Me.IndoorDataSheet)
        Me.IndoorUnitPanel.Controls.Add(Me.IndoorDataLabel)
        Me.IndoorUnitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorUnitPanel.Location = New System.Drawing.Point(0, 105)
        Me.IndoorUnitPanel.Name = "IndoorUnitPanel"
        Me.IndoorUnitPanel.Size = New System.Drawing.Size(702, 422)
        Me.IndoorUnitPanel.TabIndex = 14
        '
        'IndoorDataSheet
        '
        Me.IndoorDataSheet.AllowDragDropRange = False
        Me.IndoorDataSheet.AllowDropDown = False
        Me.IndoorDataSheet.Data = CType(resources.GetObject("IndoorDataSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.IndoorDataSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndoorDataSheet.Location = New System.Drawing.Point(0, 24)
        MessageManager1.Resource = Nothing
        Me.IndoorDataSheet.MessageManager = MessageManager1
        Me.IndoorDataSheet.Name = "IndoorDataSheet"
        Me.IndoorDataSheet.Size = New System.Drawing.Size(702, 398)
        Me.IndoorDataSheet.SortEnabled = False
        Me.IndoorDataSheet.SortKey = -1
        Me.IndoorDataSheet.SortKeyCompare = ColumnCompare1
        Me.IndoorDataSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.IndoorDataSheet.TabIndex = 0
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(702, 26)
        Me.MasterMenuStrip.TabIndex = 19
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
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationCreateToolStripMenuItem, Me.OperationCopyToolStripMenuItem, Me.OperationMultiCopyToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationUpToolStripMenuItem, Me.OperationDownToolStripMenuItem, Me.OperationToolStripSeparator2, Me.OperationOptionalSettingToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationCreateToolStripMenuItem
        '
        Me.OperationCreateToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateToolStripMenuItem.Name = "OperationCreateToolStripMenuItem"
        Me.OperationCreateToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationCreateToolStripMenuItem.Text = "&Create Indoor Unit"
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
        Me.OperationMultiCopyToolStripMenuItem.Text = "Multi Copy Indoor Unit"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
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
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'OperationOptionalSettingToolStripMenuItem
        '
        Me.OperationOptionalSettingToolStripMenuItem.Image = My.Resources.Resources.ApplicationAdd16
        Me.OperationOptionalSettingToolStripMenuItem.Name = "OperationOptionalSettingToolStripMenuItem"
        Me.OperationOptionalSettingToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OperationOptionalSettingToolStripMenuItem.Text = "&Optional Setting"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSubmittalDocumentToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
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
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolbarToolStripSeparator1, Me.CreateToolStripButton, Me.CopyToolStripButton, Me.MultiCopyToolStripButton, Me.ToolbarToolStripSeparator2, Me.UpToolStripButton, Me.DownToolStripButton, Me.ToolbarToolStripSeparator3, Me.OptionalSettingToolStripButton, Me.ToolbarToolStripSeparator4, Me.SubmittalDocumentToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(220, 25)
        Me.MasterToolStrip.TabIndex = 20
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
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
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
        'ToolbarToolStripSeparator3
        '
        Me.ToolbarToolStripSeparator3.Name = "ToolbarToolStripSeparator3"
        Me.ToolbarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'OptionalSettingToolStripButton
        '
        Me.OptionalSettingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OptionalSettingToolStripButton.Image = My.Resources.Resources.ApplicationAdd16
        Me.OptionalSettingToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptionalSettingToolStripButton.Name = "OptionalSettingToolStripButton"
        Me.OptionalSettingToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OptionalSettingToolStripButton.Text = "ToolStripButton1"
        '
        'ToolbarToolStripSeparator4
        '
        Me.ToolbarToolStripSeparator4.Name = "ToolbarToolStripSeparator4"
        Me.ToolbarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorUnitPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorUnitGroupBox)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorSelectLabel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MasterSplitContainer)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(702, 527)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(702, 601)
        Me.ToolStripContainer1.TabIndex = 21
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
        Me.MasterSplitContainer.IsSplitterFixed = True
        Me.MasterSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MasterSplitContainer.Name = "MasterSplitContainer"
        Me.MasterSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.MasterSplitContainer.Panel2Collapsed = True
        Me.MasterSplitContainer.Size = New System.Drawing.Size(702, 527)
        Me.MasterSplitContainer.SplitterDistance = 387
        Me.MasterSplitContainer.TabIndex = 19
        '
        'IndoorRadioButton31
        '
        Me.IndoorRadioButton31.Appearance = System.Windows.Forms.Appearance.Button
        Me.IndoorRadioButton31.BackColor = System.Drawing.SystemColors.Control
        Me.IndoorRadioButton31.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndoorRadioButton31.Image = My.Resources.Resources.VerticalAHU
        Me.IndoorRadioButton31.Location = New System.Drawing.Point(266, 30)
        Me.IndoorRadioButton31.Margin = New System.Windows.Forms.Padding(0)
        Me.IndoorRadioButton31.Name = "IndoorRadioButton31"
        Me.IndoorRadioButton31.Size = New System.Drawing.Size(38, 30)
        Me.IndoorRadioButton31.TabIndex = 26
        Me.IndoorRadioButton31.UseVisualStyleBackColor = False
        '
        'IndoorUnitDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(702, 601)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MinimumSize = New System.Drawing.Size(530, 38)
        Me.Name = "IndoorUnitDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Indoor Unit Data"
        Me.IndoorUnitGroupBox.ResumeLayout(False)
        Me.IndoorUnitGroupBox.PerformLayout()
        Me.IndoorUnitFlowLayoutPanel.ResumeLayout(False)
        Me.IndoorUnitPanel.ResumeLayout(False)
        CType(Me.IndoorDataSheet, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.MasterSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
