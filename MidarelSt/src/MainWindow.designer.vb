Partial Class MainWindow
    Inherits BaseWindow

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    '''<remarks></remarks>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Dim MessageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.ProjectSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.MasterMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileImportSelectProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileImportAllProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileExportSelectProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileExportAllProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationCreateProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationEditProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationCopyProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OperationDeleteProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolQuotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolQuotationNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolChangeSelectionMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolFrequencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzNormalModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzChinaModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzTurkeyModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzThailandModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzAustraliaModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency50HzJapanModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzNormalModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60Hz220VModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzJapanModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolSpcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSpcSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSpcImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSpcExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolPriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolSubmittalDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSubmittalDocumentImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSubmittalDocumentExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDesignConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolLanguagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesJapanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesEnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesNorthAmericaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesFrenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesGermanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesItalianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesSpanishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesPortgueseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesBulgarianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesGreekToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesTurkeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesCzechToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesRussianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesSlovenianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesSlovakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesHungarianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesPolishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesChineseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesDutchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolLanguagesCroatianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpContentsIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterToolStrip = New System.Windows.Forms.ToolStrip
        Me.BackToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.EditToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolbarToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.QuotationNewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ChangeSelectMethodToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.MasterStatusBar = New VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.RunModeToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.ProjectSheetToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolFrequency50HzSingaporeModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.ProjectSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterMenuStrip.SuspendLayout()
        Me.MasterToolStrip.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MasterStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProjectSheet
        '
        Me.ProjectSheet.AllowDragDropRange = False
        Me.ProjectSheet.AllowDrop = True
        Me.ProjectSheet.AllowDropDown = False
        Me.ProjectSheet.Data = CType(resources.GetObject("ProjectSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ProjectSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSheet.IsStore = True
        Me.ProjectSheet.Location = New System.Drawing.Point(6, 6)
        MessageManager.Resource = CType(Nothing, VALRIVIA.Framework.Globalization.Localizer.ResourceCollection)
        Me.ProjectSheet.MessageManager = MessageManager
        Me.ProjectSheet.Name = "ProjectSheet"
        Me.ProjectSheet.Size = New System.Drawing.Size(780, 488)
        Me.ProjectSheet.SortEnabled = True
        Me.ProjectSheet.SortKey = -1
        Me.ProjectSheet.SortKeyCompare = CType(ColumnCompare, System.Collections.IComparer)
        Me.ProjectSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Descending
        Me.ProjectSheet.TabIndex = 0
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
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileImportToolStripMenuItem, Me.FileExportToolStripMenuItem, Me.FileToolStripSeparator1, Me.FileExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'FileImportToolStripMenuItem
        '
        Me.FileImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileImportSelectProjectToolStripMenuItem, Me.FileImportAllProjectToolStripMenuItem})
        Me.FileImportToolStripMenuItem.Image = My.Resources.Resources.UploadFile16
        Me.FileImportToolStripMenuItem.Name = "FileImportToolStripMenuItem"
        Me.FileImportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FileImportToolStripMenuItem.Text = "&Import"
        '
        'FileImportSelectProjectToolStripMenuItem
        '
        Me.FileImportSelectProjectToolStripMenuItem.Name = "FileImportSelectProjectToolStripMenuItem"
        Me.FileImportSelectProjectToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FileImportSelectProjectToolStripMenuItem.Text = "&Select Project"
        '
        'FileImportAllProjectToolStripMenuItem
        '
        Me.FileImportAllProjectToolStripMenuItem.Name = "FileImportAllProjectToolStripMenuItem"
        Me.FileImportAllProjectToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FileImportAllProjectToolStripMenuItem.Text = "&All Project"
        '
        'FileExportToolStripMenuItem
        '
        Me.FileExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileExportSelectProjectToolStripMenuItem, Me.FileExportAllProjectToolStripMenuItem})
        Me.FileExportToolStripMenuItem.Image = My.Resources.Resources.DownloadFile16
        Me.FileExportToolStripMenuItem.Name = "FileExportToolStripMenuItem"
        Me.FileExportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FileExportToolStripMenuItem.Text = "&Export"
        '
        'FileExportSelectProjectToolStripMenuItem
        '
        Me.FileExportSelectProjectToolStripMenuItem.Name = "FileExportSelectProjectToolStripMenuItem"
        Me.FileExportSelectProjectToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FileExportSelectProjectToolStripMenuItem.Text = "&Select Project"
        '
        'FileExportAllProjectToolStripMenuItem
        '
        Me.FileExportAllProjectToolStripMenuItem.Name = "FileExportAllProjectToolStripMenuItem"
        Me.FileExportAllProjectToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FileExportAllProjectToolStripMenuItem.Text = "&All Project"
        '
        'FileToolStripSeparator1
        '
        Me.FileToolStripSeparator1.Name = "FileToolStripSeparator1"
        Me.FileToolStripSeparator1.Size = New System.Drawing.Size(114, 6)
        '
        'FileExitToolStripMenuItem
        '
        Me.FileExitToolStripMenuItem.Image = My.Resources.Resources._Exit
        Me.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem"
        Me.FileExitToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FileExitToolStripMenuItem.Text = "E&xit"
        '
        'OperationToolStripMenuItem
        '
        Me.OperationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationBackToolStripMenuItem, Me.OperationNextToolStripMenuItem, Me.OperationToolStripSeparator1, Me.OperationCreateProjectToolStripMenuItem, Me.OperationEditProjectToolStripMenuItem, Me.OperationCopyProjectToolStripMenuItem, Me.OperationToolStripSeparator2, Me.OperationDeleteProjectToolStripMenuItem})
        Me.OperationToolStripMenuItem.Name = "OperationToolStripMenuItem"
        Me.OperationToolStripMenuItem.Size = New System.Drawing.Size(77, 22)
        Me.OperationToolStripMenuItem.Text = "&Operation"
        '
        'OperationBackToolStripMenuItem
        '
        Me.OperationBackToolStripMenuItem.Enabled = False
        Me.OperationBackToolStripMenuItem.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.OperationBackToolStripMenuItem.Name = "OperationBackToolStripMenuItem"
        Me.OperationBackToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.OperationBackToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationBackToolStripMenuItem.Text = "&Back"
        '
        'OperationNextToolStripMenuItem
        '
        Me.OperationNextToolStripMenuItem.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.OperationNextToolStripMenuItem.Name = "OperationNextToolStripMenuItem"
        Me.OperationNextToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.OperationNextToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationNextToolStripMenuItem.Text = "&Next"
        '
        'OperationToolStripSeparator1
        '
        Me.OperationToolStripSeparator1.Name = "OperationToolStripSeparator1"
        Me.OperationToolStripSeparator1.Size = New System.Drawing.Size(165, 6)
        '
        'OperationCreateProjectToolStripMenuItem
        '
        Me.OperationCreateProjectToolStripMenuItem.Image = My.Resources.Resources.New16
        Me.OperationCreateProjectToolStripMenuItem.Name = "OperationCreateProjectToolStripMenuItem"
        Me.OperationCreateProjectToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationCreateProjectToolStripMenuItem.Text = "&Create Project"
        '
        'OperationEditProjectToolStripMenuItem
        '
        Me.OperationEditProjectToolStripMenuItem.Image = My.Resources.Resources.Edit16
        Me.OperationEditProjectToolStripMenuItem.Name = "OperationEditProjectToolStripMenuItem"
        Me.OperationEditProjectToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationEditProjectToolStripMenuItem.Text = "&Edit Project"
        '
        'OperationCopyProjectToolStripMenuItem
        '
        Me.OperationCopyProjectToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.OperationCopyProjectToolStripMenuItem.Name = "OperationCopyProjectToolStripMenuItem"
        Me.OperationCopyProjectToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationCopyProjectToolStripMenuItem.Text = "Copy Project"
        '
        'OperationToolStripSeparator2
        '
        Me.OperationToolStripSeparator2.Name = "OperationToolStripSeparator2"
        Me.OperationToolStripSeparator2.Size = New System.Drawing.Size(165, 6)
        '
        'OperationDeleteProjectToolStripMenuItem
        '
        Me.OperationDeleteProjectToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.OperationDeleteProjectToolStripMenuItem.Name = "OperationDeleteProjectToolStripMenuItem"
        Me.OperationDeleteProjectToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OperationDeleteProjectToolStripMenuItem.Text = "&Delete Project"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolQuotationToolStripMenuItem, Me.ToolChangeSelectionMethodToolStripMenuItem, Me.ToolToolStripSeparator1, Me.ToolFrequencyToolStripMenuItem, Me.ToolToolStripSeparator2, Me.ToolSpcToolStripMenuItem, Me.ToolToolStripSeparator3, Me.ToolPriceListToolStripMenuItem, Me.ToolToolStripSeparator4, Me.ToolSubmittalDocumentToolStripMenuItem, Me.ToolDesignConditionToolStripMenuItem, Me.ToolToolStripSeparator5, Me.ToolSettingToolStripMenuItem, Me.ToolToolStripSeparator6, Me.ToolLanguagesToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ToolToolStripMenuItem.Text = "&Tool"
        '
        'ToolQuotationToolStripMenuItem
        '
        Me.ToolQuotationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolQuotationNewToolStripMenuItem})
        Me.ToolQuotationToolStripMenuItem.Name = "ToolQuotationToolStripMenuItem"
        Me.ToolQuotationToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolQuotationToolStripMenuItem.Text = "&Quotation Mode"
        '
        'ToolQuotationNewToolStripMenuItem
        '
        Me.ToolQuotationNewToolStripMenuItem.Image = My.Resources.Resources.SpreadsheetEmpty16
        Me.ToolQuotationNewToolStripMenuItem.Name = "ToolQuotationNewToolStripMenuItem"
        Me.ToolQuotationNewToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.ToolQuotationNewToolStripMenuItem.Text = "&New"
        '
        'ToolChangeSelectionMethodToolStripMenuItem
        '
        Me.ToolChangeSelectionMethodToolStripMenuItem.Image = My.Resources.Resources.EntityDataModel_association_16x16
        Me.ToolChangeSelectionMethodToolStripMenuItem.Name = "ToolChangeSelectionMethodToolStripMenuItem"
        Me.ToolChangeSelectionMethodToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolChangeSelectionMethodToolStripMenuItem.Text = "&Change Selection Method"
        '
        'ToolToolStripSeparator1
        '
        Me.ToolToolStripSeparator1.Name = "ToolToolStripSeparator1"
        Me.ToolToolStripSeparator1.Size = New System.Drawing.Size(245, 6)
        '
        'ToolFrequencyToolStripMenuItem
        '
        Me.ToolFrequencyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFrequency50HzToolStripMenuItem, Me.ToolFrequency60HzToolStripMenuItem})
        Me.ToolFrequencyToolStripMenuItem.Name = "ToolFrequencyToolStripMenuItem"
        Me.ToolFrequencyToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolFrequencyToolStripMenuItem.Text = "&Frequency"
        '
        'ToolFrequency50HzToolStripMenuItem
        '
        Me.ToolFrequency50HzToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFrequency50HzEuropeModelToolStripMenuItem, Me.ToolFrequency50HzNormalModelToolStripMenuItem, Me.ToolFrequency50HzChinaModelToolStripMenuItem, Me.ToolFrequency50HzTurkeyModelToolStripMenuItem, Me.ToolFrequency50HzThailandModelToolStripMenuItem, Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem, Me.ToolFrequency50HzAustraliaModelToolStripMenuItem, Me.ToolFrequency50HzSingaporeModelToolStripMenuItem, Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem, Me.ToolFrequency50HzJapanModelToolStripMenuItem})
        Me.ToolFrequency50HzToolStripMenuItem.Name = "ToolFrequency50HzToolStripMenuItem"
        Me.ToolFrequency50HzToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ToolFrequency50HzToolStripMenuItem.Text = "&50Hz"
        '
        'ToolFrequency50HzEuropeModelToolStripMenuItem
        '
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem.CheckOnClick = True
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem.Name = "ToolFrequency50HzEuropeModelToolStripMenuItem"
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem.Tag = "Europe"
        Me.ToolFrequency50HzEuropeModelToolStripMenuItem.Text = "&Europe Model"
        '
        'ToolFrequency50HzNormalModelToolStripMenuItem
        '
        Me.ToolFrequency50HzNormalModelToolStripMenuItem.Name = "ToolFrequency50HzNormalModelToolStripMenuItem"
        Me.ToolFrequency50HzNormalModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzNormalModelToolStripMenuItem.Tag = NormalModel
        Me.ToolFrequency50HzNormalModelToolStripMenuItem.Text = "&Normal Model"
        '
        'ToolFrequency50HzChinaModelToolStripMenuItem
        '
        Me.ToolFrequency50HzChinaModelToolStripMenuItem.Name = "ToolFrequency50HzChinaModelToolStripMenuItem"
        Me.ToolFrequency50HzChinaModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzChinaModelToolStripMenuItem.Tag = "China"
        Me.ToolFrequency50HzChinaModelToolStripMenuItem.Text = "&China Model"
        '
        'ToolFrequency50HzTurkeyModelToolStripMenuItem
        '
        Me.ToolFrequency50HzTurkeyModelToolStripMenuItem.Name = "ToolFrequency50HzTurkeyModelToolStripMenuItem"
        Me.ToolFrequency50HzTurkeyModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzTurkeyModelToolStripMenuItem.Tag = "Turkey"
        Me.ToolFrequency50HzTurkeyModelToolStripMenuItem.Text = "&Turkey Model"
        '
        'ToolFrequency50HzThailandModelToolStripMenuItem
        '
        Me.ToolFrequency50HzThailandModelToolStripMenuItem.Name = "ToolFrequency50HzThailandModelToolStripMenuItem"
        Me.ToolFrequency50HzThailandModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzThailandModelToolStripMenuItem.Tag = "Thailand"
        Me.ToolFrequency50HzThailandModelToolStripMenuItem.Text = "T&hailand Model"
        '
        'ToolFrequency50HzIndonesiaModelToolStripMenuItem
        '
        Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem.Name = "ToolFrequency50HzIndonesiaModelToolStripMenuItem"
        Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem.Tag = "Indonesia"
        Me.ToolFrequency50HzIndonesiaModelToolStripMenuItem.Text = "&Indonesia Model"
        '
        'ToolFrequency50HzAustraliaModelToolStripMenuItem
        '
        Me.ToolFrequency50HzAustraliaModelToolStripMenuItem.Name = "ToolFrequency50HzAustraliaModelToolStripMenuItem"
        Me.ToolFrequency50HzAustraliaModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzAustraliaModelToolStripMenuItem.Tag = "Australia"
        Me.ToolFrequency50HzAustraliaModelToolStripMenuItem.Text = "&Australia Model"
        '
        'ToolFrequency50HzMiddleEastModelToolStripMenuItem
        '
        Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem.Name = "ToolFrequency50HzMiddleEastModelToolStripMenuItem"
        Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem.Tag = "MiddleEast"
        Me.ToolFrequency50HzMiddleEastModelToolStripMenuItem.Text = "&Middle East Model"
        '
        'ToolFrequency50HzJapanModelToolStripMenuItem
        '
        Me.ToolFrequency50HzJapanModelToolStripMenuItem.Name = "ToolFrequency50HzJapanModelToolStripMenuItem"
        Me.ToolFrequency50HzJapanModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzJapanModelToolStripMenuItem.Tag = "Japan"
        Me.ToolFrequency50HzJapanModelToolStripMenuItem.Text = "&Japan Model"
        '
        'ToolFrequency60HzToolStripMenuItem
        '
        Me.ToolFrequency60HzToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFrequency60HzNormalModelToolStripMenuItem, Me.ToolFrequency60Hz220VModelToolStripMenuItem, Me.ToolFrequency60HzKoreaModelToolStripMenuItem, Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem, Me.ToolFrequency60HzJapanModelToolStripMenuItem, Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem})
        Me.ToolFrequency60HzToolStripMenuItem.Name = "ToolFrequency60HzToolStripMenuItem"
        Me.ToolFrequency60HzToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ToolFrequency60HzToolStripMenuItem.Text = "&60Hz"
        '
        'ToolFrequency60HzNormalModelToolStripMenuItem
        '
        Me.ToolFrequency60HzNormalModelToolStripMenuItem.CheckOnClick = True
        Me.ToolFrequency60HzNormalModelToolStripMenuItem.Name = "ToolFrequency60HzNormalModelToolStripMenuItem"
        Me.ToolFrequency60HzNormalModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60HzNormalModelToolStripMenuItem.Tag = NormalModel
        Me.ToolFrequency60HzNormalModelToolStripMenuItem.Text = "&Normal Model"
        '
        'ToolFrequency60Hz220VModelToolStripMenuItem
        '
        Me.ToolFrequency60Hz220VModelToolStripMenuItem.Name = "ToolFrequency60Hz220VModelToolStripMenuItem"
        Me.ToolFrequency60Hz220VModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60Hz220VModelToolStripMenuItem.Tag = "220V"
        Me.ToolFrequency60Hz220VModelToolStripMenuItem.Text = "&220V Model"
        '
        'ToolFrequency60HzKoreaModelToolStripMenuItem
        '
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem.CheckOnClick = True
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem.Name = "ToolFrequency60HzKoreaModelToolStripMenuItem"
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem.Tag = "Korea"
        Me.ToolFrequency60HzKoreaModelToolStripMenuItem.Text = "&Korea Model"
        '
        'ToolFrequency60HzMiddleEastModelToolStripMenuItem
        '
        Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem.Name = "ToolFrequency60HzMiddleEastModelToolStripMenuItem"
        Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem.Tag = "MiddleEast"
        Me.ToolFrequency60HzMiddleEastModelToolStripMenuItem.Text = "&Middle East Model"
        '
        'ToolFrequency60HzJapanModelToolStripMenuItem
        '
        Me.ToolFrequency60HzJapanModelToolStripMenuItem.CheckOnClick = True
        Me.ToolFrequency60HzJapanModelToolStripMenuItem.Name = "ToolFrequency60HzJapanModelToolStripMenuItem"
        Me.ToolFrequency60HzJapanModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60HzJapanModelToolStripMenuItem.Tag = "Japan"
        Me.ToolFrequency60HzJapanModelToolStripMenuItem.Text = "&Japan Model"
        '
        'ToolFrequency60HzNorthAmericaModelToolStripMenuItem
        '
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.CheckOnClick = True
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.Name = "ToolFrequency60HzNorthAmericaModelToolStripMenuItem"
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.Tag = "NorthAmerica"
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.Text = "&North America Model"
        Me.ToolFrequency60HzNorthAmericaModelToolStripMenuItem.Visible = False
        '
        'ToolToolStripSeparator2
        '
        Me.ToolToolStripSeparator2.Name = "ToolToolStripSeparator2"
        Me.ToolToolStripSeparator2.Size = New System.Drawing.Size(245, 6)
        '
        'ToolSpcToolStripMenuItem
        '
        Me.ToolSpcToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSpcSettingToolStripMenuItem, Me.ToolSpcImportToolStripMenuItem, Me.ToolSpcExportToolStripMenuItem})
        Me.ToolSpcToolStripMenuItem.Name = "ToolSpcToolStripMenuItem"
        Me.ToolSpcToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolSpcToolStripMenuItem.Text = "Seasonal Power Consumption"
        '
        'ToolSpcSettingToolStripMenuItem
        '
        Me.ToolSpcSettingToolStripMenuItem.Name = "ToolSpcSettingToolStripMenuItem"
        Me.ToolSpcSettingToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.ToolSpcSettingToolStripMenuItem.Text = "&Setting"
        '
        'ToolSpcImportToolStripMenuItem
        '
        Me.ToolSpcImportToolStripMenuItem.Name = "ToolSpcImportToolStripMenuItem"
        Me.ToolSpcImportToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.ToolSpcImportToolStripMenuItem.Text = "Temperature Data &Import"
        '
        'ToolSpcExportToolStripMenuItem
        '
        Me.ToolSpcExportToolStripMenuItem.Name = "ToolSpcExportToolStripMenuItem"
        Me.ToolSpcExportToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.ToolSpcExportToolStripMenuItem.Text = "Temperature Data &Export"
        '
        'ToolToolStripSeparator3
        '
        Me.ToolToolStripSeparator3.Name = "ToolToolStripSeparator3"
        Me.ToolToolStripSeparator3.Size = New System.Drawing.Size(245, 6)
        '
        'ToolPriceListToolStripMenuItem
        '
        Me.ToolPriceListToolStripMenuItem.Image = My.Resources.Resources.ReportWithNumbers16
        Me.ToolPriceListToolStripMenuItem.Name = "ToolPriceListToolStripMenuItem"
        Me.ToolPriceListToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolPriceListToolStripMenuItem.Text = "&Price List"
        '
        'ToolToolStripSeparator4
        '
        Me.ToolToolStripSeparator4.Name = "ToolToolStripSeparator4"
        Me.ToolToolStripSeparator4.Size = New System.Drawing.Size(245, 6)
        '
        'ToolSubmittalDocumentToolStripMenuItem
        '
        Me.ToolSubmittalDocumentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolSubmittalDocumentImportToolStripMenuItem, Me.ToolSubmittalDocumentExportToolStripMenuItem})
        Me.ToolSubmittalDocumentToolStripMenuItem.Name = "ToolSubmittalDocumentToolStripMenuItem"
        Me.ToolSubmittalDocumentToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolSubmittalDocumentToolStripMenuItem.Text = "S&ubmittal Document"
        '
        'ToolSubmittalDocumentImportToolStripMenuItem
        '
        Me.ToolSubmittalDocumentImportToolStripMenuItem.Name = "ToolSubmittalDocumentImportToolStripMenuItem"
        Me.ToolSubmittalDocumentImportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ToolSubmittalDocumentImportToolStripMenuItem.Text = "&Import"
        '
        'ToolSubmittalDocumentExportToolStripMenuItem
        '
        Me.ToolSubmittalDocumentExportToolStripMenuItem.Name = "ToolSubmittalDocumentExportToolStripMenuItem"
        Me.ToolSubmittalDocumentExportToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ToolSubmittalDocumentExportToolStripMenuItem.Text = "&Export"
        '
        'ToolDesignConditionToolStripMenuItem
        '
        Me.ToolDesignConditionToolStripMenuItem.Name = "ToolDesignConditionToolStripMenuItem"
        Me.ToolDesignConditionToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolDesignConditionToolStripMenuItem.Text = "&Design Condition"
        '
        'ToolToolStripSeparator5
        '
        Me.ToolToolStripSeparator5.Name = "ToolToolStripSeparator5"
        Me.ToolToolStripSeparator5.Size = New System.Drawing.Size(245, 6)
        '
        'ToolSettingToolStripMenuItem
        '
        Me.ToolSettingToolStripMenuItem.Image = My.Resources.Resources.Settings16
        Me.ToolSettingToolStripMenuItem.Name = "ToolSettingToolStripMenuItem"
        Me.ToolSettingToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolSettingToolStripMenuItem.Text = "&Setting"
        '
        'ToolToolStripSeparator6
        '
        Me.ToolToolStripSeparator6.Name = "ToolToolStripSeparator6"
        Me.ToolToolStripSeparator6.Size = New System.Drawing.Size(245, 6)
        '
        'ToolLanguagesToolStripMenuItem
        '
        Me.ToolLanguagesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolLanguagesJapanToolStripMenuItem, Me.ToolLanguagesEnglishToolStripMenuItem, Me.ToolLanguagesNorthAmericaToolStripMenuItem, Me.ToolLanguagesFrenchToolStripMenuItem, Me.ToolLanguagesGermanToolStripMenuItem, Me.ToolLanguagesItalianToolStripMenuItem, Me.ToolLanguagesSpanishToolStripMenuItem, Me.ToolLanguagesPortgueseToolStripMenuItem, Me.ToolLanguagesBulgarianToolStripMenuItem, Me.ToolLanguagesGreekToolStripMenuItem, Me.ToolLanguagesTurkeyToolStripMenuItem, Me.ToolLanguagesCzechToolStripMenuItem, Me.ToolLanguagesRussianToolStripMenuItem, Me.ToolLanguagesSlovenianToolStripMenuItem, Me.ToolLanguagesSlovakToolStripMenuItem, Me.ToolLanguagesHungarianToolStripMenuItem, Me.ToolLanguagesPolishToolStripMenuItem, Me.ToolLanguagesChineseToolStripMenuItem, Me.ToolLanguagesDutchToolStripMenuItem, Me.ToolLanguagesCroatianToolStripMenuItem})
        Me.ToolLanguagesToolStripMenuItem.Name = "ToolLanguagesToolStripMenuItem"
        Me.ToolLanguagesToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ToolLanguagesToolStripMenuItem.Text = "Languages"
        '
        'ToolLanguagesJapanToolStripMenuItem
        '
        Me.ToolLanguagesJapanToolStripMenuItem.Name = "ToolLanguagesJapanToolStripMenuItem"
        Me.ToolLanguagesJapanToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesJapanToolStripMenuItem.Tag = "ja"
        Me.ToolLanguagesJapanToolStripMenuItem.Text = "Japan"
        '
        'ToolLanguagesEnglishToolStripMenuItem
        '
        Me.ToolLanguagesEnglishToolStripMenuItem.Name = "ToolLanguagesEnglishToolStripMenuItem"
        Me.ToolLanguagesEnglishToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesEnglishToolStripMenuItem.Tag = "en"
        Me.ToolLanguagesEnglishToolStripMenuItem.Text = "English"
        '
        'ToolLanguagesNorthAmericaToolStripMenuItem
        '
        Me.ToolLanguagesNorthAmericaToolStripMenuItem.Name = "ToolLanguagesNorthAmericaToolStripMenuItem"
        Me.ToolLanguagesNorthAmericaToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesNorthAmericaToolStripMenuItem.Tag = "northamerica"
        Me.ToolLanguagesNorthAmericaToolStripMenuItem.Text = "NorthAmerica"
        '
        'ToolLanguagesFrenchToolStripMenuItem
        '
        Me.ToolLanguagesFrenchToolStripMenuItem.Name = "ToolLanguagesFrenchToolStripMenuItem"
        Me.ToolLanguagesFrenchToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesFrenchToolStripMenuItem.Tag = "fr"
        Me.ToolLanguagesFrenchToolStripMenuItem.Text = "French"
        '
        'ToolLanguagesGermanToolStripMenuItem
        '
        Me.ToolLanguagesGermanToolStripMenuItem.Name = "ToolLanguagesGermanToolStripMenuItem"
        Me.ToolLanguagesGermanToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesGermanToolStripMenuItem.Tag = "de"
        Me.ToolLanguagesGermanToolStripMenuItem.Text = "German"
        '
        'ToolLanguagesItalianToolStripMenuItem
        '
        Me.ToolLanguagesItalianToolStripMenuItem.Name = "ToolLanguagesItalianToolStripMenuItem"
        Me.ToolLanguagesItalianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesItalianToolStripMenuItem.Tag = "it"
        Me.ToolLanguagesItalianToolStripMenuItem.Text = "Italian"
        '
        'ToolLanguagesSpanishToolStripMenuItem
        '
        Me.ToolLanguagesSpanishToolStripMenuItem.Name = "ToolLanguagesSpanishToolStripMenuItem"
        Me.ToolLanguagesSpanishToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesSpanishToolStripMenuItem.Tag = "es"
        Me.ToolLanguagesSpanishToolStripMenuItem.Text = "Spanish"
        '
        'ToolLanguagesPortgueseToolStripMenuItem
        '
        Me.ToolLanguagesPortgueseToolStripMenuItem.Name = "ToolLanguagesPortgueseToolStripMenuItem"
        Me.ToolLanguagesPortgueseToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesPortgueseToolStripMenuItem.Tag = "pt"
        Me.ToolLanguagesPortgueseToolStripMenuItem.Text = "Portguese"
        '
        'ToolLanguagesBulgarianToolStripMenuItem
        '
        Me.ToolLanguagesBulgarianToolStripMenuItem.Name = "ToolLanguagesBulgarianToolStripMenuItem"
        Me.ToolLanguagesBulgarianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesBulgarianToolStripMenuItem.Tag = "bg"
        Me.ToolLanguagesBulgarianToolStripMenuItem.Text = "Bulgarian"
        '
        'ToolLanguagesGreekToolStripMenuItem
        '
        Me.ToolLanguagesGreekToolStripMenuItem.Name = "ToolLanguagesGreekToolStripMenuItem"
        Me.ToolLanguagesGreekToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesGreekToolStripMenuItem.Tag = "el"
        Me.ToolLanguagesGreekToolStripMenuItem.Text = "Greek"
        '
        'ToolLanguagesTurkeyToolStripMenuItem
        '
        Me.ToolLanguagesTurkeyToolStripMenuItem.Name = "ToolLanguagesTurkeyToolStripMenuItem"
        Me.ToolLanguagesTurkeyToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesTurkeyToolStripMenuItem.Tag = "tr"
        Me.ToolLanguagesTurkeyToolStripMenuItem.Text = "Turkey"
        '
        'ToolLanguagesCzechToolStripMenuItem
        '
        Me.ToolLanguagesCzechToolStripMenuItem.Name = "ToolLanguagesCzechToolStripMenuItem"
        Me.ToolLanguagesCzechToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesCzechToolStripMenuItem.Tag = "cs"
        Me.ToolLanguagesCzechToolStripMenuItem.Text = "Czech"
        '
        'ToolLanguagesRussianToolStripMenuItem
        '
        Me.ToolLanguagesRussianToolStripMenuItem.Name = "ToolLanguagesRussianToolStripMenuItem"
        Me.ToolLanguagesRussianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesRussianToolStripMenuItem.Tag = "ru"
        Me.ToolLanguagesRussianToolStripMenuItem.Text = "Russian"
        '
        'ToolLanguagesSlovenianToolStripMenuItem
        '
        Me.ToolLanguagesSlovenianToolStripMenuItem.Name = "ToolLanguagesSlovenianToolStripMenuItem"
        Me.ToolLanguagesSlovenianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesSlovenianToolStripMenuItem.Tag = "sl"
        Me.ToolLanguagesSlovenianToolStripMenuItem.Text = "Slovenian"
        '
        'ToolLanguagesSlovakToolStripMenuItem
        '
        Me.ToolLanguagesSlovakToolStripMenuItem.Name = "ToolLanguagesSlovakToolStripMenuItem"
        Me.ToolLanguagesSlovakToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesSlovakToolStripMenuItem.Tag = "sk"
        Me.ToolLanguagesSlovakToolStripMenuItem.Text = "Slovak"
        '
        'ToolLanguagesHungarianToolStripMenuItem
        '
        Me.ToolLanguagesHungarianToolStripMenuItem.Name = "ToolLanguagesHungarianToolStripMenuItem"
        Me.ToolLanguagesHungarianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesHungarianToolStripMenuItem.Tag = "hu"
        Me.ToolLanguagesHungarianToolStripMenuItem.Text = "Hungarian"
        '
        'ToolLanguagesPolishToolStripMenuItem
        '
        Me.ToolLanguagesPolishToolStripMenuItem.Name = "ToolLanguagesPolishToolStripMenuItem"
        Me.ToolLanguagesPolishToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesPolishToolStripMenuItem.Tag = "pl"
        Me.ToolLanguagesPolishToolStripMenuItem.Text = "Polish"
        '
        'ToolLanguagesChineseToolStripMenuItem
        '
        Me.ToolLanguagesChineseToolStripMenuItem.Name = "ToolLanguagesChineseToolStripMenuItem"
        Me.ToolLanguagesChineseToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesChineseToolStripMenuItem.Tag = "zh"
        Me.ToolLanguagesChineseToolStripMenuItem.Text = "Chinese"
        '
        'ToolLanguagesDutchToolStripMenuItem
        '
        Me.ToolLanguagesDutchToolStripMenuItem.Name = "ToolLanguagesDutchToolStripMenuItem"
        Me.ToolLanguagesDutchToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesDutchToolStripMenuItem.Tag = "nl"
        Me.ToolLanguagesDutchToolStripMenuItem.Text = "Dutch"
        '
        'ToolLanguagesCroatianToolStripMenuItem
        '
        Me.ToolLanguagesCroatianToolStripMenuItem.Name = "ToolLanguagesCroatianToolStripMenuItem"
        Me.ToolLanguagesCroatianToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToolLanguagesCroatianToolStripMenuItem.Tag = "hr"
        Me.ToolLanguagesCroatianToolStripMenuItem.Text = "Croatian"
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
        Me.MasterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripButton, Me.NextToolStripButton, Me.ToolbarToolStripSeparator1, Me.CreateToolStripButton, Me.EditToolStripButton, Me.CopyToolStripButton, Me.ToolbarToolStripSeparator2, Me.DeleteToolStripButton, Me.ToolbarToolStripSeparator3, Me.QuotationNewToolStripButton, Me.ChangeSelectMethodToolStripButton})
        Me.MasterToolStrip.Location = New System.Drawing.Point(3, 26)
        Me.MasterToolStrip.Name = "MasterToolStrip"
        Me.MasterToolStrip.Size = New System.Drawing.Size(214, 25)
        Me.MasterToolStrip.TabIndex = 1
        Me.MasterToolStrip.Text = "ToolStrip1"
        '
        'BackToolStripButton
        '
        Me.BackToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BackToolStripButton.Enabled = False
        Me.BackToolStripButton.Image = My.Resources.Resources.MovePreviousArrowGreen16
        Me.BackToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripButton.Name = "BackToolStripButton"
        Me.BackToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.BackToolStripButton.Text = "Back"
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextToolStripButton.Image = My.Resources.Resources.MoveNextArrowGreen16
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NextToolStripButton.Text = "Next"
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
        Me.CreateToolStripButton.Text = "ToolStripButton4"
        '
        'EditToolStripButton
        '
        Me.EditToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditToolStripButton.Image = My.Resources.Resources.Edit16
        Me.EditToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditToolStripButton.Name = "EditToolStripButton"
        Me.EditToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.EditToolStripButton.Text = "ToolStripButton5"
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
        'ToolbarToolStripSeparator2
        '
        Me.ToolbarToolStripSeparator2.Name = "ToolbarToolStripSeparator2"
        Me.ToolbarToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = My.Resources.Resources.Delete16
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "ToolStripButton6"
        '
        'ToolbarToolStripSeparator3
        '
        Me.ToolbarToolStripSeparator3.Name = "ToolbarToolStripSeparator3"
        Me.ToolbarToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'QuotationNewToolStripButton
        '
        Me.QuotationNewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.QuotationNewToolStripButton.Image = My.Resources.Resources.SpreadsheetEmpty16
        Me.QuotationNewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.QuotationNewToolStripButton.Name = "QuotationNewToolStripButton"
        Me.QuotationNewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.QuotationNewToolStripButton.Text = "ToolStripButton1"
        '
        'ChangeSelectMethodToolStripButton
        '
        Me.ChangeSelectMethodToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChangeSelectMethodToolStripButton.Image = My.Resources.Resources.EntityDataModel_association_16x16
        Me.ChangeSelectMethodToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChangeSelectMethodToolStripButton.Name = "ChangeSelectMethodToolStripButton"
        Me.ChangeSelectMethodToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ChangeSelectMethodToolStripButton.ToolTipText = "Change Selection Method"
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
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ProjectSheet)
        Me.ToolStripContainer1.ContentPanel.Padding = New System.Windows.Forms.Padding(6)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 500)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 573)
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
        Me.MasterStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.RunModeToolStripLabel})
        Me.MasterStatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MasterStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.MasterStatusBar.Name = "MasterStatusBar"
        Me.MasterStatusBar.Size = New System.Drawing.Size(792, 22)
        Me.MasterStatusBar.TabIndex = 0
        Me.MasterStatusBar.Text = "BasicStatusBar1"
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
        Me.RunModeToolStripLabel.Size = New System.Drawing.Size(77, DefaultRowHeight)
        Me.RunModeToolStripLabel.Tag = ""
        Me.RunModeToolStripLabel.Text = "Professional"
        '
        'ToolFrequency50HzSingaporeModelToolStripMenuItem
        '
        Me.ToolFrequency50HzSingaporeModelToolStripMenuItem.Name = "ToolFrequency50HzSingaporeModelToolStripMenuItem"
        Me.ToolFrequency50HzSingaporeModelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolFrequency50HzSingaporeModelToolStripMenuItem.Tag = "Singapore"
        Me.ToolFrequency50HzSingaporeModelToolStripMenuItem.Text = "&Singapore Model"
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MasterMenuStrip
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "MainWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Main Menu"
        CType(Me.ProjectSheet, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)

    End Sub
End Class
