<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitConnectionDrawWindow
    Inherits Midarel.St.DrawWindowBase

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
        Dim designHeader1 As Midarel.St.UI.Forms.Control.Design.DesignHeader = New Midarel.St.UI.Forms.Control.Design.DesignHeader
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitConnectionDrawWindow))
        Dim MessageManager9 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager8 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter9 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter10 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter11 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter12 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.OutdoorListPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.OutdoorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.IndoorPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.JointListPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.FSUnitButtonLongPipe = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.FSUnitButton6 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.FSUnitButton4 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.FSUnitButton1 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.FSUnitLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.JointButton8 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.JointButton4 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.JointButton2 = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.JointLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.IndoorListPanel = New VALRIVIA.Framework.UI.Forms.Control.BasicPanel
        Me.IndoorLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.ZoomInToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PercentageToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.ZoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.UnitListSplitter = New Infragistics.Win.Misc.UltraSplitter
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationUndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationRedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolElectricCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStrip = New System.Windows.Forms.ToolStrip
        Me.PipingToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.WiringToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.BlueprintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SystemToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AnnotationToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AnnotationAllToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SystemListToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutdoorListToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.IndoorListToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BackToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.BackUnitConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackIndoorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NextToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.NextCentralControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NextPrintSysmteCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ElectricCurrentToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.HandToolStripButton = New System.Windows.Forms.ToolStripButton
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutdoorListPanel.SuspendLayout()
        Me.IndoorPanel.SuspendLayout()
        Me.JointListPanel.SuspendLayout()
        Me.IndoorListPanel.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.MasterMenuStrip.SuspendLayout()
        Me.DebugToolStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'designHeader1
        '
        designHeader1.Article = ""
        designHeader1.DesignID = ""
        designHeader1.DesignMemo = ""
        designHeader1.DesignSize = ""
        designHeader1.FileID = "VALRIVIA"
        designHeader1.LabelHeight = 384.0!
        designHeader1.LabelWidth = 384.0!
        designHeader1.PaperHeight = 0.0!
        designHeader1.PaperWidth = 0.0!
        designHeader1.SpaceBottom = 0.0!
        designHeader1.SpaceLeft = 0.0!
        designHeader1.SpaceLeftMargin = 0.0!
        designHeader1.SpaceRight = 0.0!
        designHeader1.SpaceTop = 0.0!
        designHeader1.SpaceTopMargin = 0.0!
        designHeader1.Version = "100"
        Me.UnitDesignDraw.DesignHeader = designHeader1
        Me.UnitDesignDraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitDesignDraw.Location = New System.Drawing.Point(0, 160)
        Me.UnitDesignDraw.Size = New System.Drawing.Size(876, 300)
        Me.UnitDesignDraw.TabIndex = 16
        '
        'OutdoorSheet
        '
        Me.OutdoorSheet.Data = CType(resources.GetObject("OutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorSheet.Location = New System.Drawing.Point(3, 27)
        MessageManager9.Resource = Nothing
        Me.OutdoorSheet.MessageManager = MessageManager9
        Me.OutdoorSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.OutdoorUnitList
        Me.OutdoorSheet.Size = New System.Drawing.Size(313, 124)
        Me.OutdoorSheet.SortKeyCompare = ColumnCompare1
        Me.OutdoorSheet.TabIndex = 1
        '
        'ConnectedSheet
        '
        Me.ConnectedSheet.Data = CType(resources.GetObject("ConnectedSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectedSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConnectedSheet.Location = New System.Drawing.Point(3, 27)
        MessageManager8.Resource = Nothing
        Me.ConnectedSheet.MessageManager = MessageManager8
        Me.ConnectedSheet.Size = New System.Drawing.Size(310, 124)
        Me.ConnectedSheet.SortKeyCompare = ColumnCompare2
        Me.ConnectedSheet.TabIndex = 0
        '
        'OutdoorListPanel
        '
        Me.OutdoorListPanel.Controls.Add(Me.OutdoorSheet)
        Me.OutdoorListPanel.Controls.Add(Me.OutdoorLabel)
        Me.OutdoorListPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.OutdoorListPanel.Location = New System.Drawing.Point(0, 0)
        Me.OutdoorListPanel.Name = "OutdoorListPanel"
        Me.OutdoorListPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.OutdoorListPanel.Size = New System.Drawing.Size(319, 154)
        Me.OutdoorListPanel.TabIndex = 0
        Me.OutdoorListPanel.Controls.SetChildIndex(Me.OutdoorLabel, 0)
        Me.OutdoorListPanel.Controls.SetChildIndex(Me.OutdoorSheet, 0)
        '
        'OutdoorLabel
        '
        Me.OutdoorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter9.FormatPattern = ""
        Me.OutdoorLabel.CustomFormatter = CustomFormatter9
        Me.OutdoorLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutdoorLabel.Location = New System.Drawing.Point(3, 3)
        Me.OutdoorLabel.Name = "OutdoorLabel"
        Me.OutdoorLabel.Size = New System.Drawing.Size(313, 24)
        Me.OutdoorLabel.TabIndex = 1
        Me.OutdoorLabel.Text = "Outdoor Unit List"
        Me.OutdoorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OutdoorLabel.Value = "Outdoor Unit List"
        '
        'IndoorPanel
        '
        Me.IndoorPanel.Controls.Add(Me.JointListPanel)
        Me.IndoorPanel.Controls.Add(Me.Splitter1)
        Me.IndoorPanel.Controls.Add(Me.IndoorListPanel)
        Me.IndoorPanel.Controls.Add(Me.Splitter2)
        Me.IndoorPanel.Controls.Add(Me.OutdoorListPanel)
        Me.IndoorPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IndoorPanel.Location = New System.Drawing.Point(0, 0)
        Me.IndoorPanel.Name = "IndoorPanel"
        Me.IndoorPanel.Size = New System.Drawing.Size(876, 154)
        Me.IndoorPanel.TabIndex = 4
        '
        'JointListPanel
        '
        Me.JointListPanel.Controls.Add(Me.FSUnitButtonLongPipe)
        Me.JointListPanel.Controls.Add(Me.FSUnitButton6)
        Me.JointListPanel.Controls.Add(Me.FSUnitButton4)
        Me.JointListPanel.Controls.Add(Me.FSUnitButton1)
        Me.JointListPanel.Controls.Add(Me.FSUnitLabel)
        Me.JointListPanel.Controls.Add(Me.JointButton8)
        Me.JointListPanel.Controls.Add(Me.JointButton4)
        Me.JointListPanel.Controls.Add(Me.JointButton2)
        Me.JointListPanel.Controls.Add(Me.JointLabel)
        Me.JointListPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.JointListPanel.Location = New System.Drawing.Point(643, 0)
        Me.JointListPanel.Name = "JointListPanel"
        Me.JointListPanel.Size = New System.Drawing.Size(240, 154)
        Me.JointListPanel.TabIndex = 26
        '
        'FSUnitButtonLongPipe
        '
        Me.FSUnitButtonLongPipe.Image = My.Resources.Resources.fsunit_LongPipe
        Me.FSUnitButtonLongPipe.Location = New System.Drawing.Point(142, 98)
        Me.FSUnitButtonLongPipe.Name = "FSUnitButtonLongPipe"
        Me.FSUnitButtonLongPipe.Size = New System.Drawing.Size(47, 28)
        Me.FSUnitButtonLongPipe.TabIndex = 46
        Me.FSUnitButtonLongPipe.Tag = "1:true"
        '
        'FSUnitButton6
        '
        Me.FSUnitButton6.Image = My.Resources.Resources.fsunit_6
        Me.FSUnitButton6.Location = New System.Drawing.Point(96, 98)
        Me.FSUnitButton6.Name = "FSUnitButton6"
        Me.FSUnitButton6.Size = New System.Drawing.Size(47, 28)
        Me.FSUnitButton6.TabIndex = 46
        Me.FSUnitButton6.Tag = "6"
        '
        'FSUnitButton4
        '
        Me.FSUnitButton4.Image = My.Resources.Resources.fsunit_4
        Me.FSUnitButton4.Location = New System.Drawing.Point(50, 98)
        Me.FSUnitButton4.Name = "FSUnitButton4"
        Me.FSUnitButton4.Size = New System.Drawing.Size(47, 28)
        Me.FSUnitButton4.TabIndex = 46
        Me.FSUnitButton4.Tag = "4"
        '
        'FSUnitButton1
        '
        Me.FSUnitButton1.Image = My.Resources.Resources.fsunit
        Me.FSUnitButton1.Location = New System.Drawing.Point(4, 98)
        Me.FSUnitButton1.Name = "FSUnitButton1"
        Me.FSUnitButton1.Size = New System.Drawing.Size(47, 28)
        Me.FSUnitButton1.TabIndex = 46
        Me.FSUnitButton1.Tag = "1"
        '
        'FSUnitLabel
        '
        Me.FSUnitLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FSUnitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter10.FormatPattern = ""
        Me.FSUnitLabel.CustomFormatter = CustomFormatter10
        Me.FSUnitLabel.Location = New System.Drawing.Point(4, 71)
        Me.FSUnitLabel.Name = "FSUnitLabel"
        Me.FSUnitLabel.Size = New System.Drawing.Size(185, 24)
        Me.FSUnitLabel.TabIndex = 45
        Me.FSUnitLabel.Text = "FS Unit List"
        Me.FSUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FSUnitLabel.Value = "FS Unit List"
        '
        'JointButton8
        '
        Me.JointButton8.Image = My.Resources.Resources.joint_8jointheader
        Me.JointButton8.Location = New System.Drawing.Point(96, 31)
        Me.JointButton8.Name = "JointButton8"
        Me.JointButton8.Size = New System.Drawing.Size(47, 28)
        Me.JointButton8.TabIndex = 12
        Me.JointButton8.Tag = "8"
        '
        'JointButton4
        '
        Me.JointButton4.Image = My.Resources.Resources.joint_4jointheader
        Me.JointButton4.Location = New System.Drawing.Point(50, 31)
        Me.JointButton4.Name = "JointButton4"
        Me.JointButton4.Size = New System.Drawing.Size(47, 28)
        Me.JointButton4.TabIndex = 11
        Me.JointButton4.Tag = "4"
        '
        'JointButton2
        '
        Me.JointButton2.Image = My.Resources.Resources.y_joint
        Me.JointButton2.Location = New System.Drawing.Point(4, 31)
        Me.JointButton2.Name = "JointButton2"
        Me.JointButton2.Size = New System.Drawing.Size(47, 28)
        Me.JointButton2.TabIndex = 10
        Me.JointButton2.Tag = "2"
        '
        'JointLabel
        '
        Me.JointLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JointLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter11.FormatPattern = ""
        Me.JointLabel.CustomFormatter = CustomFormatter11
        Me.JointLabel.Location = New System.Drawing.Point(4, 4)
        Me.JointLabel.Name = "JointLabel"
        Me.JointLabel.Size = New System.Drawing.Size(139, 24)
        Me.JointLabel.TabIndex = 9
        Me.JointLabel.Text = "Join List"
        Me.JointLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.JointLabel.Value = "Join List"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(639, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 154)
        Me.Splitter1.TabIndex = 24
        Me.Splitter1.TabStop = False
        '
        'IndoorListPanel
        '
        Me.IndoorListPanel.Controls.Add(Me.ConnectedSheet)
        Me.IndoorListPanel.Controls.Add(Me.IndoorLabel)
        Me.IndoorListPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.IndoorListPanel.Location = New System.Drawing.Point(323, 0)
        Me.IndoorListPanel.Name = "IndoorListPanel"
        Me.IndoorListPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.IndoorListPanel.Size = New System.Drawing.Size(316, 154)
        Me.IndoorListPanel.TabIndex = 23
        Me.IndoorListPanel.Controls.SetChildIndex(Me.IndoorLabel, 0)
        Me.IndoorListPanel.Controls.SetChildIndex(Me.ConnectedSheet, 0)
        '
        'IndoorLabel
        '
        Me.IndoorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter12.FormatPattern = ""
        Me.IndoorLabel.CustomFormatter = CustomFormatter12
        Me.IndoorLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IndoorLabel.Location = New System.Drawing.Point(3, 3)
        Me.IndoorLabel.Name = "IndoorLabel"
        Me.IndoorLabel.Size = New System.Drawing.Size(310, 24)
        Me.IndoorLabel.TabIndex = 6
        Me.IndoorLabel.Text = "Indoor Unit List"
        Me.IndoorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.IndoorLabel.Value = "Indoor Unit List"
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(319, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 154)
        Me.Splitter2.TabIndex = 14
        Me.Splitter2.TabStop = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(102, 6)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(102, 6)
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitDesignDraw)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitListSplitter)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.IndoorPanel)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(876, 460)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(876, 562)
        Me.ToolStripContainer1.TabIndex = 17
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.DebugToolStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel, Me.ZoomInToolStripButton, Me.PercentageToolStripLabel, Me.ZoomToolStripComboBox, Me.ZoomOutToolStripButton})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(876, 26)
        Me.MasterStatusBar.TabIndex = 0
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
        'UnitListSplitter
        '
        Appearance1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.Appearance = Appearance1
        Me.UnitListSplitter.BackColor = System.Drawing.SystemColors.Control
        Appearance2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.ButtonAppearance = Appearance2
        Me.UnitListSplitter.ButtonExtent = 800
        Appearance3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.CollapsedAppearance = Appearance3
        Appearance4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.CollapsedButtonAppearance = Appearance4
        Me.UnitListSplitter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Appearance5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.HotTrackingAppearance = Appearance5
        Appearance6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.HotTrackingButtonAppearance = Appearance6
        Me.UnitListSplitter.Location = New System.Drawing.Point(0, 154)
        Me.UnitListSplitter.MinSize = 0
        Me.UnitListSplitter.Name = "UnitListSplitter"
        Appearance7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UnitListSplitter.PressedButtonAppearance = Appearance7
        Me.UnitListSplitter.RestoreExtent = 168
        Me.UnitListSplitter.Size = New System.Drawing.Size(876, 6)
        Me.UnitListSplitter.TabIndex = 17
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(876, 26)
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
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationUndoToolStripMenuItem, Me.OperationRedoToolStripMenuItem})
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
        'OperationUndoToolStripMenuItem
        '
        Me.OperationUndoToolStripMenuItem.Image = My.Resources.Resources.Undo16
        Me.OperationUndoToolStripMenuItem.Name = "OperationUndoToolStripMenuItem"
        Me.OperationUndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.OperationUndoToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationUndoToolStripMenuItem.Text = "&Undo"
        '
        'OperationRedoToolStripMenuItem
        '
        Me.OperationRedoToolStripMenuItem.Image = My.Resources.Resources.Redo16
        Me.OperationRedoToolStripMenuItem.Name = "OperationRedoToolStripMenuItem"
        Me.OperationRedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.OperationRedoToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationRedoToolStripMenuItem.Text = "&Redo"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolElectricCurrentToolStripMenuItem})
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
        Me.HelpAboutToolStripMenuItem.Text = "About Selection Tool"
        '
        'DebugToolStrip
        '
        Me.DebugToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.DebugToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PipingToolStripButton, Me.WiringToolStripButton, Me.BlueprintToolStripButton, Me.SystemToolStripButton, Me.AnnotationToolStripButton, Me.AnnotationAllToolStripButton, Me.SystemListToolStripButton, Me.OutdoorListToolStripButton, Me.IndoorListToolStripButton})
        Me.DebugToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.DebugToolStrip.Name = "DebugToolStrip"
        Me.DebugToolStrip.Size = New System.Drawing.Size(768, 25)
        Me.DebugToolStrip.TabIndex = 2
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
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.BackToolStripSplitButton, Me.NextToolStripSplitButton, Me.ToolBarToolStripSeparator2, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolBarToolStripSeparator4, Me.ElectricCurrentToolStripButton, Me.ToolbarToolStripSeparator5, Me.HandToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(0, 51)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.MasterToolStrip.Size = New System.Drawing.Size(876, 25)
        Me.MasterToolStrip.Stretch = True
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
        Me.ToolBarToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BackToolStripSplitButton
        '
        Me.BackToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackUnitConnectionToolStripMenuItem, Me.BackIndoorListToolStripMenuItem})
        Me.BackToolStripSplitButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.BackToolStripSplitButton.Name = "BackToolStripSplitButton"
        Me.BackToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.BackToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'BackUnitConnectionToolStripMenuItem
        '
        Me.BackUnitConnectionToolStripMenuItem.CheckOnClick = True
        Me.BackUnitConnectionToolStripMenuItem.Name = "BackUnitConnectionToolStripMenuItem"
        Me.BackUnitConnectionToolStripMenuItem.Size = New System.Drawing.Size(386, 22)
        Me.BackUnitConnectionToolStripMenuItem.Text = "Indoor Unit to Outdoor Unit Connection && Infomation"
        '
        'BackIndoorListToolStripMenuItem
        '
        Me.BackIndoorListToolStripMenuItem.CheckOnClick = True
        Me.BackIndoorListToolStripMenuItem.Name = "BackIndoorListToolStripMenuItem"
        Me.BackIndoorListToolStripMenuItem.Size = New System.Drawing.Size(386, 22)
        Me.BackIndoorListToolStripMenuItem.Text = "Indoor Unit List"
        '
        'NextToolStripSplitButton
        '
        Me.NextToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NextCentralControllerToolStripMenuItem, Me.NextPrintSysmteCheckToolStripMenuItem})
        Me.NextToolStripSplitButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripSplitButton.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.NextToolStripSplitButton.Name = "NextToolStripSplitButton"
        Me.NextToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.NextToolStripSplitButton.Text = "ToolStripSplitButton1"
        '
        'NextCentralControllerToolStripMenuItem
        '
        Me.NextCentralControllerToolStripMenuItem.CheckOnClick = True
        Me.NextCentralControllerToolStripMenuItem.Name = "NextCentralControllerToolStripMenuItem"
        Me.NextCentralControllerToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.NextCentralControllerToolStripMenuItem.Text = "Central Controller / BMS System Setting"
        '
        'NextPrintSysmteCheckToolStripMenuItem
        '
        Me.NextPrintSysmteCheckToolStripMenuItem.CheckOnClick = True
        Me.NextPrintSysmteCheckToolStripMenuItem.Name = "NextPrintSysmteCheckToolStripMenuItem"
        Me.NextPrintSysmteCheckToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.NextPrintSysmteCheckToolStripMenuItem.Text = "Print / Sysmte Check"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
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
        'ToolBarToolStripSeparator4
        '
        Me.ToolBarToolStripSeparator4.Name = "ToolBarToolStripSeparator4"
        Me.ToolBarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'ToolbarToolStripSeparator5
        '
        Me.ToolbarToolStripSeparator5.Name = "ToolbarToolStripSeparator5"
        Me.ToolbarToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        Me.ToolbarToolStripSeparator5.Visible = False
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
        'UnitConnectionDrawWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(876, 562)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MainStatusStrip = Me.MasterStatusBar
        Me.MainToolStrip = Me.MasterToolStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "UnitConnectionDrawWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Indoor Unit to Outdoor Unit Connection & Infomation"
        Me.Title = "Indoor Unit to Outdoor Unit Connection & Infomation"
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutdoorListPanel.ResumeLayout(False)
        Me.IndoorPanel.ResumeLayout(False)
        Me.JointListPanel.ResumeLayout(False)
        Me.IndoorListPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusBar.ResumeLayout(False)
        Me.MasterStatusBar.PerformLayout()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.DebugToolStrip.ResumeLayout(False)
        Me.DebugToolStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OutdoorLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents OutdoorListPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents IndoorPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents IndoorListPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents IndoorLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents JointListPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents JointButton8 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents JointButton4 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents JointButton2 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents JointLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FSUnitButton1 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents FSUnitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents NextCentralControllerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextPrintSysmteCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents PipingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WiringToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BlueprintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SystemToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnotationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnnotationAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SystemListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OutdoorListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents IndoorListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackIndoorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackUnitConnectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationUndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationRedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ElectricCurrentToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolElectricCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HandToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ZoomInToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PercentageToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ZoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ZoomOutToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents UnitListSplitter As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FSUnitButton6 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents FSUnitButton4 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents FSUnitButtonLongPipe As VALRIVIA.Framework.UI.Forms.Control.BasicButton
End Class
