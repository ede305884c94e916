<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleRelayWindow
    Inherits Midarel.St.WizardWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim designHeader1 As Midarel.St.UI.Forms.Control.Design.DesignHeader = New Midarel.St.UI.Forms.Control.Design.DesignHeader
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimpleRelayWindow))
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare1 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager3 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager4 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare4 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusStrip = New System.Windows.Forms.StatusStrip
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.UnitDesignDraw = New Midarel.St.UI.Forms.Control.Design.DesignDraw
        Me.CheckSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.RelaySheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.OutdoorFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.ConnectedSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.OutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FilePrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FilePrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FilePrintSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationTemperatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCentralControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationSystemCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationOutdoorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolPriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.EditToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintSettingToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TemperatureToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CentralControllerToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SystemCheckToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutputToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolBarToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.InformationToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutdoorToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusStrip.SuspendLayout()
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RelaySheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.MasterStatusStrip)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UnitDesignDraw)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CheckSheet)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.RelaySheet)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OutdoorFlowLayoutPanel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ConnectedSheet)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.OutdoorSheet)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(632, 380)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(632, 453)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterMenuStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MasterToolStrip)
        '
        'MasterStatusStrip
        '
        Me.MasterStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusStrip.Name = "MasterStatusStrip"
        Me.MasterStatusStrip.Size = New System.Drawing.Size(632, 22)
        Me.MasterStatusStrip.TabIndex = 0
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
        'UnitDesignDraw
        '
        Me.UnitDesignDraw.BorderColor = System.Drawing.SystemColors.Window
        designHeader1.Article = ""
        designHeader1.DesignID = ""
        designHeader1.DesignMemo = ""
        designHeader1.DesignSize = ""
        designHeader1.FileID = "VALRIVIA"
        designHeader1.LabelHeight = 26.0!
        designHeader1.LabelWidth = 26.0!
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
        Me.UnitDesignDraw.DesignHeight = 2.0!
        Me.UnitDesignDraw.DesignWidth = 2.0!
        Me.UnitDesignDraw.DxfScale = 1.0!
        Me.UnitDesignDraw.EditMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.EditModes.ocEditNone
        Me.UnitDesignDraw.EventMask = Midarel.St.UI.Forms.Control.Design.DesignDraw.EventMasks.ocEventAll
        Me.UnitDesignDraw.GridColor = System.Drawing.Color.Black
        Me.UnitDesignDraw.GridHeight = 20
        Me.UnitDesignDraw.GridShow = False
        Me.UnitDesignDraw.GridStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.GridStyles.ocFineDots
        Me.UnitDesignDraw.GridWidth = 20
        Me.UnitDesignDraw.Location = New System.Drawing.Point(-143, 212)
        Me.UnitDesignDraw.Name = "UnitDesignDraw"
        Me.UnitDesignDraw.ObjectAngle = CType(0, Single)
        Me.UnitDesignDraw.ObjectBackColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectBackStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectBackStyles.ocBackTransparent
        Me.UnitDesignDraw.ObjectBottom = 0
        Me.UnitDesignDraw.ObjectCurrent = 0
        Me.UnitDesignDraw.ObjectDirection = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectDirections.ocDirNone
        Me.UnitDesignDraw.ObjectFillColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectFillStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectFillStyles.ocFillTransparent
        Me.UnitDesignDraw.ObjectFontBold = False
        Me.UnitDesignDraw.ObjectFontItalic = False
        Me.UnitDesignDraw.ObjectFontName = Nothing
        Me.UnitDesignDraw.ObjectFontSize = CType(0, Single)
        Me.UnitDesignDraw.ObjectFontUnderline = False
        Me.UnitDesignDraw.ObjectHAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.ocAlignLeft
        Me.UnitDesignDraw.ObjectHotSpot = False
        Me.UnitDesignDraw.ObjectLeft = 0
        Me.UnitDesignDraw.ObjectLineColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectLineStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectLineStyles.ocLineTransparent
        Me.UnitDesignDraw.ObjectLineWidth = CType(0, Single)
        Me.UnitDesignDraw.ObjectLocked = False
        Me.UnitDesignDraw.ObjectName = Nothing
        Me.UnitDesignDraw.ObjectRight = 0
        Me.UnitDesignDraw.ObjectState = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectStatus.ocNormal
        Me.UnitDesignDraw.ObjectText = Nothing
        Me.UnitDesignDraw.ObjectTextColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectTop = 0
        Me.UnitDesignDraw.ObjectType = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectTypes.ocObjectNone
        Me.UnitDesignDraw.ObjectVAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectVAlignments.ocAlignTop
        Me.UnitDesignDraw.ObjectVisible = False
        Me.UnitDesignDraw.PictureOptions = 128
        Me.UnitDesignDraw.PicXOfs = CType(0, Single)
        Me.UnitDesignDraw.PicXSize = 2.0!
        Me.UnitDesignDraw.PicYOfs = CType(0, Single)
        Me.UnitDesignDraw.PicYSize = 2.0!
        Me.UnitDesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.ocTwips
        Me.UnitDesignDraw.ShortcutMenu = False
        Me.UnitDesignDraw.Size = New System.Drawing.Size(72, 51)
        Me.UnitDesignDraw.TabIndex = 1
        Me.UnitDesignDraw.UseHandTool = False
        Me.UnitDesignDraw.Zoom = 1.0!
        Me.UnitDesignDraw.ZoomMax = 2.0!
        Me.UnitDesignDraw.ZoomMin = 0.1!
        '
        'CheckSheet
        '
        Me.CheckSheet.AllowDragDropRange = False
        Me.CheckSheet.AllowDropDown = False
        Me.CheckSheet.Data = CType(resources.GetObject("CheckSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.CheckSheet.Location = New System.Drawing.Point(-144, 88)
        MessageManager1.Resource = Nothing
        Me.CheckSheet.MessageManager = MessageManager1
        Me.CheckSheet.Name = "CheckSheet"
        Me.CheckSheet.Size = New System.Drawing.Size(98, 78)
        Me.CheckSheet.SortEnabled = False
        Me.CheckSheet.SortKey = -1
        Me.CheckSheet.SortKeyCompare = ColumnCompare1
        Me.CheckSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.CheckSheet.TabIndex = 69
        '
        'RelaySheet
        '
        Me.RelaySheet.AllowDragDropRange = False
        Me.RelaySheet.AllowDropDown = False
        Me.RelaySheet.Data = CType(resources.GetObject("RelaySheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.RelaySheet.Location = New System.Drawing.Point(-248, 88)
        MessageManager2.Resource = Nothing
        Me.RelaySheet.MessageManager = MessageManager2
        Me.RelaySheet.Name = "RelaySheet"
        Me.RelaySheet.Size = New System.Drawing.Size(98, 78)
        Me.RelaySheet.SortEnabled = True
        Me.RelaySheet.SortKey = -1
        Me.RelaySheet.SortKeyCompare = ColumnCompare2
        Me.RelaySheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.RelaySheet.TabIndex = 68
        '
        'OutdoorFlowLayoutPanel
        '
        Me.OutdoorFlowLayoutPanel.AutoScroll = True
        Me.OutdoorFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutdoorFlowLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.OutdoorFlowLayoutPanel.Name = "OutdoorFlowLayoutPanel"
        Me.OutdoorFlowLayoutPanel.Size = New System.Drawing.Size(632, 380)
        Me.OutdoorFlowLayoutPanel.TabIndex = 0
        '
        'ConnectedSheet
        '
        Me.ConnectedSheet.AllowDragDropRange = False
        Me.ConnectedSheet.AllowDrop = True
        Me.ConnectedSheet.AllowDropDown = False
        Me.ConnectedSheet.Data = CType(resources.GetObject("ConnectedSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectedSheet.Location = New System.Drawing.Point(-248, 8)
        MessageManager3.Resource = Nothing
        Me.ConnectedSheet.MessageManager = MessageManager3
        Me.ConnectedSheet.Name = "ConnectedSheet"
        Me.ConnectedSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.[Connected]
        Me.ConnectedSheet.Size = New System.Drawing.Size(98, 74)
        Me.ConnectedSheet.SortEnabled = False
        Me.ConnectedSheet.SortKey = -1
        Me.ConnectedSheet.SortKeyCompare = ColumnCompare3
        Me.ConnectedSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.ConnectedSheet.TabIndex = 67
        '
        'OutdoorSheet
        '
        Me.OutdoorSheet.AllowDragDropRange = False
        Me.OutdoorSheet.AllowDropDown = False
        Me.OutdoorSheet.Data = CType(resources.GetObject("OutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSheet.Location = New System.Drawing.Point(-144, 8)
        MessageManager4.Resource = Nothing
        Me.OutdoorSheet.MessageManager = MessageManager4
        Me.OutdoorSheet.Name = "OutdoorSheet"
        Me.OutdoorSheet.Size = New System.Drawing.Size(98, 74)
        Me.OutdoorSheet.SortEnabled = False
        Me.OutdoorSheet.SortKey = -1
        Me.OutdoorSheet.SortKeyCompare = ColumnCompare4
        Me.OutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorSheet.TabIndex = 66
        '
        'MasterMenuStrip
        '
        Me.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OperationToolStripMenuItem, Me.ToolToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MasterMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MasterMenuStrip.Name = "MasterMenuStrip"
        Me.MasterMenuStrip.Size = New System.Drawing.Size(632, 26)
        Me.MasterMenuStrip.TabIndex = 0
        Me.MasterMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSaveToolStripMenuItem, Me.FileToolStripSeparator1, Me.FilePrintToolStripMenuItem, Me.FilePrintPreviewToolStripMenuItem, Me.FilePrintSettingToolStripMenuItem, Me.FileToolStripSeparator2, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.FileToolStripMenuItem.Text = "ファイル(&F)"
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = My.Resources.Resources.Save16
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FileSaveToolStripMenuItem.Text = "保存(&S)"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'FilePrintToolStripMenuItem
        '
        Me.FilePrintToolStripMenuItem.Image = My.Resources.Resources.Printer16
        Me.FilePrintToolStripMenuItem.Name = "FilePrintToolStripMenuItem"
        Me.FilePrintToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintToolStripMenuItem.Text = "印刷(&P)"
        '
        'FilePrintPreviewToolStripMenuItem
        '
        Me.FilePrintPreviewToolStripMenuItem.Image = My.Resources.Resources.Print_Preview16
        Me.FilePrintPreviewToolStripMenuItem.Name = "FilePrintPreviewToolStripMenuItem"
        Me.FilePrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintPreviewToolStripMenuItem.Text = "印刷プレビュー(&V)"
        '
        'FilePrintSettingToolStripMenuItem
        '
        Me.FilePrintSettingToolStripMenuItem.Image = My.Resources.Resources.Printer_Information16
        Me.FilePrintSettingToolStripMenuItem.Name = "FilePrintSettingToolStripMenuItem"
        Me.FilePrintSettingToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FilePrintSettingToolStripMenuItem.Text = "印刷設定"
        '
        'FileToolStripSeparator2
        '
        Me.FileToolStripSeparator2.Name = "FileToolStripSeparator2"
        Me.FileToolStripSeparator2.Size = New System.Drawing.Size(175, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.FileExitToolStripMenuItem.Text = "閉じる(&C)"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationNewToolStripMenuItem, Me.OperationCopyToolStripMenuItem, Me.OperationEditToolStripMenuItem, Me.OperationDeleteToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationTemperatureToolStripMenuItem, Me.OperationCentralControllerToolStripMenuItem, Me.OperationSystemCheckToolStripMenuItem, Me.OperationOutputToolStripMenuItem, Me.OperationOutdoorToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(63, 22)
        Me.OperationToolStripMenuItem.Text = "操作(&O)"
        '
        'OperationNewToolStripMenuItem
        '
        Me.OperationNewToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationNewToolStripMenuItem.Name = "OperationNewToolStripMenuItem"
        Me.OperationNewToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationNewToolStripMenuItem.Text = "新規作成"
        '
        'OperationCopyToolStripMenuItem
        '
        Me.OperationCopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyToolStripMenuItem.Name = "OperationCopyToolStripMenuItem"
        Me.OperationCopyToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationCopyToolStripMenuItem.Text = "コピー"
        '
        'OperationEditToolStripMenuItem
        '
        Me.OperationEditToolStripMenuItem.Image = My.Resources.Resources.Edit16
        Me.OperationEditToolStripMenuItem.Name = "OperationEditToolStripMenuItem"
        Me.OperationEditToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationEditToolStripMenuItem.Text = "編集"
        '
        'OperationDeleteToolStripMenuItem
        '
        Me.OperationDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteToolStripMenuItem.Name = "OperationDeleteToolStripMenuItem"
        Me.OperationDeleteToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationDeleteToolStripMenuItem.Text = "削除"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(272, 6)
        '
        'OperationTemperatureToolStripMenuItem
        '
        Me.OperationTemperatureToolStripMenuItem.Image = My.Resources.Resources.ServerInfo16
        Me.OperationTemperatureToolStripMenuItem.Name = "OperationTemperatureToolStripMenuItem"
        Me.OperationTemperatureToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationTemperatureToolStripMenuItem.Text = "室外機温度情報"
        '
        'OperationCentralControllerToolStripMenuItem
        '
        Me.OperationCentralControllerToolStripMenuItem.Image = My.Resources.Resources.NodeConfigure16
        Me.OperationCentralControllerToolStripMenuItem.Name = "OperationCentralControllerToolStripMenuItem"
        Me.OperationCentralControllerToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationCentralControllerToolStripMenuItem.Text = "集中コントローラ/BMSシステム設定"
        '
        'OperationSystemCheckToolStripMenuItem
        '
        Me.OperationSystemCheckToolStripMenuItem.Image = My.Resources.Resources.WindowTriPaneCheck16
        Me.OperationSystemCheckToolStripMenuItem.Name = "OperationSystemCheckToolStripMenuItem"
        Me.OperationSystemCheckToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationSystemCheckToolStripMenuItem.Text = "印刷・システムチェック"
        '
        'OperationOutputToolStripMenuItem
        '
        Me.OperationOutputToolStripMenuItem.Image = My.Resources.Resources.Download16
        Me.OperationOutputToolStripMenuItem.Name = "OperationOutputToolStripMenuItem"
        Me.OperationOutputToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationOutputToolStripMenuItem.Text = "図面・データの出力"
        '
        'OperationOutdoorToolStripMenuItem
        '
        Me.OperationOutdoorToolStripMenuItem.Name = "OperationOutdoorToolStripMenuItem"
        Me.OperationOutdoorToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.OperationOutdoorToolStripMenuItem.Text = "室外機情報入力画面起動"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolPriceListToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolDesignConditionToolStripMenuItem, Me.ToolSettingToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.ToolToolStripMenuItem.Text = "ツール(&T)"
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
        Me.ToolSettingToolStripMenuItem.Text = "設定"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsIndexToolStripMenuItem, Me.HelpToolStripSeparator1, Me.HelpAboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.HelpToolStripMenuItem.Text = "ヘルプ(&A)"
        '
        'HelpContentsIndexToolStripMenuItem
        '
        Me.HelpContentsIndexToolStripMenuItem.Name = "HelpContentsIndexToolStripMenuItem"
        Me.HelpContentsIndexToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.HelpContentsIndexToolStripMenuItem.Text = "目次(&C)"
        '
        'HelpToolStripSeparator1
        '
        Me.HelpToolStripSeparator1.Name = "HelpToolStripSeparator1"
        Me.HelpToolStripSeparator1.Size = New System.Drawing.Size(272, 6)
        '
        'HelpAboutToolStripMenuItem
        '
        Me.HelpAboutToolStripMenuItem.Name = "HelpAboutToolStripMenuItem"
        Me.HelpAboutToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.HelpAboutToolStripMenuItem.Text = "Selection Tool のバージョン情報(&A)"
        '
        'MasterToolStrip
        '
        Me.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateToolStripButton, Me.SaveToolStripButton, Me.ToolBarToolStripSeparator1, Me.EditToolStripButton, Me.CopyToolStripButton, Me.ToolBarToolStripSeparator2, Me.DeleteToolStripButton, Me.ToolBarToolStripSeparator3, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.PrintSettingToolStripButton, Me.ToolBarToolStripSeparator4, Me.TemperatureToolStripButton, Me.CentralControllerToolStripButton, Me.SystemCheckToolStripButton, Me.OutputToolStripButton, Me.ToolBarToolStripSeparator5, Me.InformationToolStripButton, Me.OutdoorToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(364, 25)
        Me.MasterToolStrip.TabIndex = 1
        '
        'CreateToolStripButton
        '
        Me.CreateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripButton.Image = My.Resources.Resources.New16
        Me.CreateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CreateToolStripButton.Name = "CreateToolStripButton"
        Me.CreateToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CreateToolStripButton.Text = "新規作成"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = My.Resources.Resources.Save16
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "保存"
        '
        'ToolBarToolStripSeparator1
        '
        Me.ToolBarToolStripSeparator1.Name = "ToolBarToolStripSeparator1"
        Me.ToolBarToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'EditToolStripButton
        '
        Me.EditToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditToolStripButton.Image = My.Resources.Resources.Edit16
        Me.EditToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditToolStripButton.Name = "EditToolStripButton"
        Me.EditToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.EditToolStripButton.Text = "編集"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = My.Resources.Resources.Copy16
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "コピー"
        '
        'ToolBarToolStripSeparator2
        '
        Me.ToolBarToolStripSeparator2.Name = "ToolBarToolStripSeparator2"
        Me.ToolBarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "削除"
        '
        'ToolBarToolStripSeparator3
        '
        Me.ToolBarToolStripSeparator3.Name = "ToolBarToolStripSeparator3"
        Me.ToolBarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'ToolBarToolStripSeparator4
        '
        Me.ToolBarToolStripSeparator4.Name = "ToolBarToolStripSeparator4"
        Me.ToolBarToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'TemperatureToolStripButton
        '
        Me.TemperatureToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TemperatureToolStripButton.Image = My.Resources.Resources.ServerInfo16
        Me.TemperatureToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TemperatureToolStripButton.Name = "TemperatureToolStripButton"
        Me.TemperatureToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.TemperatureToolStripButton.Text = "室外機温度情報"
        '
        'CentralControllerToolStripButton
        '
        Me.CentralControllerToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CentralControllerToolStripButton.Image = My.Resources.Resources.NodeConfigure16
        Me.CentralControllerToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CentralControllerToolStripButton.Name = "CentralControllerToolStripButton"
        Me.CentralControllerToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CentralControllerToolStripButton.Text = "集中コントローラ/BMSシステム設定"
        '
        'SystemCheckToolStripButton
        '
        Me.SystemCheckToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SystemCheckToolStripButton.Image = My.Resources.Resources.WindowTriPaneCheck16
        Me.SystemCheckToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SystemCheckToolStripButton.Name = "SystemCheckToolStripButton"
        Me.SystemCheckToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SystemCheckToolStripButton.Text = "印刷・システムチェック"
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
        'ToolBarToolStripSeparator5
        '
        Me.ToolBarToolStripSeparator5.Name = "ToolBarToolStripSeparator5"
        Me.ToolBarToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        'OutdoorToolStripButton
        '
        Me.OutdoorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OutdoorToolStripButton.Image = CType(resources.GetObject("OutdoorToolStripButton.Image"), System.Drawing.Image)
        Me.OutdoorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutdoorToolStripButton.Name = "OutdoorToolStripButton"
        Me.OutdoorToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OutdoorToolStripButton.Text = "室外機情報入力画面起動"
        '
        'SimpleRelayWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.Name = "SimpleRelayWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "系統一覧"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MasterStatusStrip.ResumeLayout(False)
        Me.MasterStatusStrip.PerformLayout()
        CType(Me.CheckSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RelaySheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterMenuStrip.ResumeLayout(False)
        Me.MasterMenuStrip.PerformLayout()
        Me.MasterToolStrip.ResumeLayout(False)
        Me.MasterToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents OutdoorFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintSettingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutputToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilePrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePrintSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationOutdoorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutdoorToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents InformationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OutdoorSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ConnectedSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents RelaySheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents CheckSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TemperatureToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CentralControllerToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OperationTemperatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCentralControllerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemCheckToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OperationSystemCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitDesignDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
    Friend WithEvents ToolPriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
