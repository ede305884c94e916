<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputSelectDialog
    Inherits BaseWindow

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutputSelectDialog))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim DesignHeader1 As Midarel.St.UI.Forms.Control.Design.DesignHeader = New Midarel.St.UI.Forms.Control.Design.DesignHeader
        Me.CancelActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.SaveActionButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MainTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
        Me.OutputTabPage = New System.Windows.Forms.TabPage
        Me.OutputFormatGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OutputPatternSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.OutputFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.OutputClearAllButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.OutputSelectAllButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.PowerConsumptionGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
        Me.CalculatePatternLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.PatternComboBox = New VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
        Me.CalculateCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.PrintOptionGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.OpenAutomaticCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.DxfCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.OpenIndividualCheckBox = New VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
        Me.DocumentTabPage = New System.Windows.Forms.TabPage
        Me.DocumentGroupBox = New VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
        Me.DocumentCopySheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.LocalDocumentFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.DocumentClearAllButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.DocumentSelectAllButton = New VALRIVIA.Framework.UI.Forms.Control.BasicButton
        Me.UnitDesignDraw = New Midarel.St.UI.Forms.Control.Design.DesignDraw
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.OutputTabPage.SuspendLayout()
        Me.OutputFormatGroupBox.SuspendLayout()
        CType(Me.OutputPatternSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutputFlowLayoutPanel.SuspendLayout()
        Me.PowerConsumptionGroupBox.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.PrintOptionGroupBox.SuspendLayout()
        Me.DocumentTabPage.SuspendLayout()
        Me.DocumentGroupBox.SuspendLayout()
        CType(Me.DocumentCopySheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LocalDocumentFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelActionButton
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(288, 487)
        Me.CancelActionButton.Name = "CancelActionButton"
        Me.CancelActionButton.Size = New System.Drawing.Size(100, 32)
        Me.CancelActionButton.TabIndex = 2
        Me.CancelActionButton.Text = "Cancel"
        '
        'SaveActionButton
        '
        Me.SaveActionButton.Location = New System.Drawing.Point(181, 487)
        Me.SaveActionButton.Name = "SaveActionButton"
        Me.SaveActionButton.Size = New System.Drawing.Size(100, 32)
        Me.SaveActionButton.TabIndex = 1
        Me.SaveActionButton.Text = "Save"
        '
        'MasterStatusBar
        '
        Me.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(568, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SaveActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CancelActionButton)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitDesignDraw)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(568, 530)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(568, 552)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanelVisible = False
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.OutputTabPage)
        Me.MainTabControl.Controls.Add(Me.DocumentTabPage)
        Me.MainTabControl.Location = New System.Drawing.Point(12, 9)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(544, 470)
        Me.MainTabControl.TabIndex = 0
        '
        'OutputTabPage
        '
        Me.OutputTabPage.Controls.Add(Me.OutputFormatGroupBox)
        Me.OutputTabPage.Controls.Add(Me.PowerConsumptionGroupBox)
        Me.OutputTabPage.Controls.Add(Me.PrintOptionGroupBox)
        Me.OutputTabPage.Location = New System.Drawing.Point(4, 22)
        Me.OutputTabPage.Name = "OutputTabPage"
        Me.OutputTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OutputTabPage.Size = New System.Drawing.Size(536, 444)
        Me.OutputTabPage.TabIndex = 0
        Me.OutputTabPage.Text = "Output"
        Me.OutputTabPage.UseVisualStyleBackColor = True
        '
        'OutputFormatGroupBox
        '
        Me.OutputFormatGroupBox.Controls.Add(Me.OutputPatternSheet)
        Me.OutputFormatGroupBox.Controls.Add(Me.OutputFlowLayoutPanel)
        Me.OutputFormatGroupBox.Location = New System.Drawing.Point(6, 10)
        Me.OutputFormatGroupBox.Name = "OutputFormatGroupBox"
        Me.OutputFormatGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.OutputFormatGroupBox.Size = New System.Drawing.Size(522, 233)
        Me.OutputFormatGroupBox.TabIndex = 0
        Me.OutputFormatGroupBox.TabStop = False
        Me.OutputFormatGroupBox.Text = "Output Format"
        '
        'OutputPatternSheet
        '
        Me.OutputPatternSheet.AllowDragDropRange = False
        Me.OutputPatternSheet.AllowDropDown = False
        Me.OutputPatternSheet.Data = CType(resources.GetObject("OutputPatternSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutputPatternSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutputPatternSheet.Location = New System.Drawing.Point(6, 50)
        MessageManager1.Resource = Nothing
        Me.OutputPatternSheet.MessageManager = MessageManager1
        Me.OutputPatternSheet.Name = "OutputPatternSheet"
        Me.OutputPatternSheet.Size = New System.Drawing.Size(510, 177)
        Me.OutputPatternSheet.SortEnabled = False
        Me.OutputPatternSheet.SortKey = -1
        Me.OutputPatternSheet.SortKeyCompare = ColumnCompare1
        Me.OutputPatternSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.None
        Me.OutputPatternSheet.TabIndex = 1
        '
        'OutputFlowLayoutPanel
        '
        Me.OutputFlowLayoutPanel.Controls.Add(Me.OutputClearAllButton)
        Me.OutputFlowLayoutPanel.Controls.Add(Me.OutputSelectAllButton)
        Me.OutputFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OutputFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.OutputFlowLayoutPanel.Location = New System.Drawing.Point(6, 18)
        Me.OutputFlowLayoutPanel.Name = "OutputFlowLayoutPanel"
        Me.OutputFlowLayoutPanel.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.OutputFlowLayoutPanel.Size = New System.Drawing.Size(510, 32)
        Me.OutputFlowLayoutPanel.TabIndex = 0
        '
        'OutputClearAllButton
        '
        Me.OutputClearAllButton.AutoSize = True
        Me.OutputClearAllButton.Location = New System.Drawing.Point(415, 3)
        Me.OutputClearAllButton.Name = "OutputClearAllButton"
        Me.OutputClearAllButton.Size = New System.Drawing.Size(87, 23)
        Me.OutputClearAllButton.TabIndex = 1
        Me.OutputClearAllButton.Text = "Clear All"
        Me.OutputClearAllButton.UseVisualStyleBackColor = True
        '
        'OutputSelectAllButton
        '
        Me.OutputSelectAllButton.AutoSize = True
        Me.OutputSelectAllButton.Location = New System.Drawing.Point(322, 3)
        Me.OutputSelectAllButton.Name = "OutputSelectAllButton"
        Me.OutputSelectAllButton.Size = New System.Drawing.Size(87, 23)
        Me.OutputSelectAllButton.TabIndex = 0
        Me.OutputSelectAllButton.Text = "Select All"
        Me.OutputSelectAllButton.UseVisualStyleBackColor = True
        '
        'PowerConsumptionGroupBox
        '
        Me.PowerConsumptionGroupBox.Controls.Add(Me.FlowLayoutPanel2)
        Me.PowerConsumptionGroupBox.Controls.Add(Me.CalculateCheckBox)
        Me.PowerConsumptionGroupBox.Location = New System.Drawing.Point(6, 341)
        Me.PowerConsumptionGroupBox.Name = "PowerConsumptionGroupBox"
        Me.PowerConsumptionGroupBox.Size = New System.Drawing.Size(522, 80)
        Me.PowerConsumptionGroupBox.TabIndex = 2
        Me.PowerConsumptionGroupBox.TabStop = False
        Me.PowerConsumptionGroupBox.Text = "Seasonal Power Comsumption"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.CalculatePatternLabel)
        Me.FlowLayoutPanel2.Controls.Add(Me.PatternComboBox)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(4, 42)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(618, 33)
        Me.FlowLayoutPanel2.TabIndex = 1
        '
        'CalculatePatternLabel
        '
        Me.CalculatePatternLabel.AutoSize = True
        Me.CalculatePatternLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CustomFormatter1.FormatPattern = ""
        Me.CalculatePatternLabel.CustomFormatter = CustomFormatter1
        Me.CalculatePatternLabel.Location = New System.Drawing.Point(3, 0)
        Me.CalculatePatternLabel.Name = "CalculatePatternLabel"
        Me.CalculatePatternLabel.Padding = New System.Windows.Forms.Padding(5)
        Me.CalculatePatternLabel.Size = New System.Drawing.Size(115, 24)
        Me.CalculatePatternLabel.TabIndex = 0
        Me.CalculatePatternLabel.Text = "Calculation Pattern"
        Me.CalculatePatternLabel.Value = "Calculation Pattern"
        '
        'PatternComboBox
        '
        Me.PatternComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PatternComboBox.FormattingEnabled = True
        Me.PatternComboBox.Location = New System.Drawing.Point(124, 3)
        Me.PatternComboBox.Name = "PatternComboBox"
        Me.PatternComboBox.Size = New System.Drawing.Size(285, 20)
        Me.PatternComboBox.TabIndex = 1
        '
        'CalculateCheckBox
        '
        Me.CalculateCheckBox.AutoSize = True
        Me.CalculateCheckBox.Location = New System.Drawing.Point(7, 20)
        Me.CalculateCheckBox.Name = "CalculateCheckBox"
        Me.CalculateCheckBox.Size = New System.Drawing.Size(227, 16)
        Me.CalculateCheckBox.TabIndex = 0
        Me.CalculateCheckBox.Text = "Calculate Seasonal Power Consumption"
        Me.CalculateCheckBox.UseVisualStyleBackColor = True
        '
        'PrintOptionGroupBox
        '
        Me.PrintOptionGroupBox.Controls.Add(Me.OpenAutomaticCheckBox)
        Me.PrintOptionGroupBox.Controls.Add(Me.DxfCheckBox)
        Me.PrintOptionGroupBox.Controls.Add(Me.OpenIndividualCheckBox)
        Me.PrintOptionGroupBox.Location = New System.Drawing.Point(6, 256)
        Me.PrintOptionGroupBox.Name = "PrintOptionGroupBox"
        Me.PrintOptionGroupBox.Size = New System.Drawing.Size(522, 69)
        Me.PrintOptionGroupBox.TabIndex = 1
        Me.PrintOptionGroupBox.TabStop = False
        Me.PrintOptionGroupBox.Text = "Print Option"
        '
        'OpenAutomaticCheckBox
        '
        Me.OpenAutomaticCheckBox.AutoSize = True
        Me.OpenAutomaticCheckBox.Location = New System.Drawing.Point(7, 18)
        Me.OpenAutomaticCheckBox.Name = "OpenAutomaticCheckBox"
        Me.OpenAutomaticCheckBox.Size = New System.Drawing.Size(252, 16)
        Me.OpenAutomaticCheckBox.TabIndex = 0
        Me.OpenAutomaticCheckBox.Text = "After output, output files open automatically."
        Me.OpenAutomaticCheckBox.UseVisualStyleBackColor = True
        '
        'DxfCheckBox
        '
        Me.DxfCheckBox.AutoSize = True
        Me.DxfCheckBox.Location = New System.Drawing.Point(7, 40)
        Me.DxfCheckBox.Name = "DxfCheckBox"
        Me.DxfCheckBox.Size = New System.Drawing.Size(149, 16)
        Me.DxfCheckBox.TabIndex = 2
        Me.DxfCheckBox.Text = "Jw_cad フォーマットで出力"
        Me.DxfCheckBox.UseVisualStyleBackColor = True
        '
        'OpenIndividualCheckBox
        '
        Me.OpenIndividualCheckBox.AutoSize = True
        Me.OpenIndividualCheckBox.Location = New System.Drawing.Point(351, 18)
        Me.OpenIndividualCheckBox.Name = "OpenIndividualCheckBox"
        Me.OpenIndividualCheckBox.Size = New System.Drawing.Size(110, 16)
        Me.OpenIndividualCheckBox.TabIndex = 1
        Me.OpenIndividualCheckBox.Text = "ファイル単位で開く"
        Me.OpenIndividualCheckBox.UseVisualStyleBackColor = True
        '
        'DocumentTabPage
        '
        Me.DocumentTabPage.Controls.Add(Me.DocumentGroupBox)
        Me.DocumentTabPage.Location = New System.Drawing.Point(4, 22)
        Me.DocumentTabPage.Name = "DocumentTabPage"
        Me.DocumentTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.DocumentTabPage.Size = New System.Drawing.Size(536, 444)
        Me.DocumentTabPage.TabIndex = 1
        Me.DocumentTabPage.Text = "Document"
        Me.DocumentTabPage.UseVisualStyleBackColor = True
        '
        'DocumentGroupBox
        '
        Me.DocumentGroupBox.Controls.Add(Me.DocumentCopySheet)
        Me.DocumentGroupBox.Controls.Add(Me.LocalDocumentFlowLayoutPanel)
        Me.DocumentGroupBox.Location = New System.Drawing.Point(6, 10)
        Me.DocumentGroupBox.Name = "DocumentGroupBox"
        Me.DocumentGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.DocumentGroupBox.Size = New System.Drawing.Size(631, 428)
        Me.DocumentGroupBox.TabIndex = 24
        Me.DocumentGroupBox.TabStop = False
        Me.DocumentGroupBox.Text = "Document Copy"
        '
        'DocumentCopySheet
        '
        Me.DocumentCopySheet.AllowDragDropRange = False
        Me.DocumentCopySheet.AllowDropDown = False
        Me.DocumentCopySheet.Data = CType(resources.GetObject("DocumentCopySheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.DocumentCopySheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentCopySheet.Location = New System.Drawing.Point(6, 50)
        MessageManager2.Resource = Nothing
        Me.DocumentCopySheet.MessageManager = MessageManager2
        Me.DocumentCopySheet.Name = "DocumentCopySheet"
        Me.DocumentCopySheet.Size = New System.Drawing.Size(619, 372)
        Me.DocumentCopySheet.SortEnabled = False
        Me.DocumentCopySheet.SortKey = -1
        Me.DocumentCopySheet.SortKeyCompare = ColumnCompare2
        Me.DocumentCopySheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.None
        Me.DocumentCopySheet.TabIndex = 1
        '
        'LocalDocumentFlowLayoutPanel
        '
        Me.LocalDocumentFlowLayoutPanel.Controls.Add(Me.DocumentClearAllButton)
        Me.LocalDocumentFlowLayoutPanel.Controls.Add(Me.DocumentSelectAllButton)
        Me.LocalDocumentFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LocalDocumentFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.LocalDocumentFlowLayoutPanel.Location = New System.Drawing.Point(6, 18)
        Me.LocalDocumentFlowLayoutPanel.Name = "LocalDocumentFlowLayoutPanel"
        Me.LocalDocumentFlowLayoutPanel.Size = New System.Drawing.Size(619, 32)
        Me.LocalDocumentFlowLayoutPanel.TabIndex = 4
        '
        'DocumentClearAllButton
        '
        Me.DocumentClearAllButton.AutoSize = True
        Me.DocumentClearAllButton.Location = New System.Drawing.Point(529, 3)
        Me.DocumentClearAllButton.Name = "DocumentClearAllButton"
        Me.DocumentClearAllButton.Size = New System.Drawing.Size(87, 23)
        Me.DocumentClearAllButton.TabIndex = 3
        Me.DocumentClearAllButton.Text = "Clear All"
        Me.DocumentClearAllButton.UseVisualStyleBackColor = True
        '
        'DocumentSelectAllButton
        '
        Me.DocumentSelectAllButton.AutoSize = True
        Me.DocumentSelectAllButton.Location = New System.Drawing.Point(436, 3)
        Me.DocumentSelectAllButton.Name = "DocumentSelectAllButton"
        Me.DocumentSelectAllButton.Size = New System.Drawing.Size(87, 23)
        Me.DocumentSelectAllButton.TabIndex = 2
        Me.DocumentSelectAllButton.Text = "Select All"
        Me.DocumentSelectAllButton.UseVisualStyleBackColor = True
        '
        'UnitDesignDraw
        '
        Me.UnitDesignDraw.BorderColor = System.Drawing.SystemColors.Window
        DesignHeader1.Article = ""
        DesignHeader1.DesignID = ""
        DesignHeader1.DesignMemo = ""
        DesignHeader1.DesignSize = ""
        DesignHeader1.FileID = "VALRIVIA"
        DesignHeader1.LabelHeight = 384.0!
        DesignHeader1.LabelWidth = 384.0!
        DesignHeader1.PaperHeight = 0.0!
        DesignHeader1.PaperWidth = 0.0!
        DesignHeader1.SpaceBottom = 0.0!
        DesignHeader1.SpaceLeft = 0.0!
        DesignHeader1.SpaceLeftMargin = 0.0!
        DesignHeader1.SpaceRight = 0.0!
        DesignHeader1.SpaceTop = 0.0!
        DesignHeader1.SpaceTopMargin = 0.0!
        DesignHeader1.Version = "100"
        Me.UnitDesignDraw.DesignHeader = DesignHeader1
        Me.UnitDesignDraw.DesignHeight = 26.0!
        Me.UnitDesignDraw.DesignWidth = 26.0!
        Me.UnitDesignDraw.DxfScale = 1.0!
        Me.UnitDesignDraw.EditMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.EditModes.EditModeNontextEditing
        Me.UnitDesignDraw.EventMask = CType(-1, Midarel.St.UI.Forms.Control.Design.DesignDraw.EventMasks)
        Me.UnitDesignDraw.GridColor = System.Drawing.Color.Black
        Me.UnitDesignDraw.GridHeight = 20
        Me.UnitDesignDraw.GridShow = False
        Me.UnitDesignDraw.GridStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.GridStyles.GridStyleDot
        Me.UnitDesignDraw.GridWidth = 20
        Me.UnitDesignDraw.Location = New System.Drawing.Point(-154, 72)
        Me.UnitDesignDraw.Name = "UnitDesignDraw"
        Me.UnitDesignDraw.ObjectAngle = 0.0!
        Me.UnitDesignDraw.ObjectBackColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectBackStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectBackStyles.ObjectBackStyleTransparent
        Me.UnitDesignDraw.ObjectBottom = 0
        Me.UnitDesignDraw.ObjectCurrent = 0
        Me.UnitDesignDraw.ObjectDirection = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectDirections.ObjectDirect0
        Me.UnitDesignDraw.ObjectFillColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectFillStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectFillStyles.ObjectFillStyleTransparent
        Me.UnitDesignDraw.ObjectFontBold = False
        Me.UnitDesignDraw.ObjectFontItalic = False
        Me.UnitDesignDraw.ObjectFontName = Nothing
        Me.UnitDesignDraw.ObjectFontSize = 0!
        Me.UnitDesignDraw.ObjectFontUnderline = False
        Me.UnitDesignDraw.ObjectHAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.ObjectHAlignLeft
        Me.UnitDesignDraw.ObjectHotSpot = False
        Me.UnitDesignDraw.ObjectLeft = 0
        Me.UnitDesignDraw.ObjectLineColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectLineStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectLineStyles.ObjectLineStyleSolid
        Me.UnitDesignDraw.ObjectLineWidth = 0!
        Me.UnitDesignDraw.ObjectLocked = False
        Me.UnitDesignDraw.ObjectName = Nothing
        Me.UnitDesignDraw.ObjectRight = 0
        Me.UnitDesignDraw.ObjectState = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectStatus.ObjectStatusNone
        Me.UnitDesignDraw.ObjectText = Nothing
        Me.UnitDesignDraw.ObjectTextColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectTop = 0
        Me.UnitDesignDraw.ObjectType = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectTypes.ObjectTypeNone
        Me.UnitDesignDraw.ObjectVAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectVAlignments.ObjectVAlignBottom
        Me.UnitDesignDraw.ObjectVisible = False
        Me.UnitDesignDraw.PictureOptions = 128
        Me.UnitDesignDraw.PicXOfs = 0.0!
        Me.UnitDesignDraw.PicXSize = 26.0!
        Me.UnitDesignDraw.PicYOfs = 0.0!
        Me.UnitDesignDraw.PicYSize = 26.0!
        Me.UnitDesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.ScaleModeMillimeter
        Me.UnitDesignDraw.ShortcutMenu = False
        Me.UnitDesignDraw.Size = New System.Drawing.Size(59, 61)
        Me.UnitDesignDraw.TabIndex = 18
        Me.UnitDesignDraw.UseHandTool = False
        Me.UnitDesignDraw.Zoom = 1.0!
        Me.UnitDesignDraw.ZoomMax = 2.0!
        Me.UnitDesignDraw.ZoomMin = 0.25!
        '
        'OutputSelectDialog
        '
        Me.AcceptButton = Me.SaveActionButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(568, 552)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutputSelectDialog"
        Me.SavePosition = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Output"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.OutputTabPage.ResumeLayout(False)
        Me.OutputFormatGroupBox.ResumeLayout(False)
        CType(Me.OutputPatternSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutputFlowLayoutPanel.ResumeLayout(False)
        Me.OutputFlowLayoutPanel.PerformLayout()
        Me.PowerConsumptionGroupBox.ResumeLayout(False)
        Me.PowerConsumptionGroupBox.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.PrintOptionGroupBox.ResumeLayout(False)
        Me.PrintOptionGroupBox.PerformLayout()
        Me.DocumentTabPage.ResumeLayout(False)
        Me.DocumentGroupBox.ResumeLayout(False)
        CType(Me.DocumentCopySheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LocalDocumentFlowLayoutPanel.ResumeLayout(False)
        Me.LocalDocumentFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents SaveActionButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents UnitDesignDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
    Friend WithEvents MainTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents OutputTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OutputFormatGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OutputPatternSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents PowerConsumptionGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CalculatePatternLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents PatternComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents CalculateCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents PrintOptionGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OpenAutomaticCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents DxfCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OpenIndividualCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents DocumentTabPage As System.Windows.Forms.TabPage
    Friend WithEvents DocumentGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents DocumentClearAllButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents DocumentSelectAllButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents DocumentCopySheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents LocalDocumentFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OutputFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OutputClearAllButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents OutputSelectAllButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton

End Class
