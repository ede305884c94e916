Partial Class MainWindow
    Inherits BaseWindow

    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExportSelectProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExportAllProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationCreateProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationEditProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDeleteProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents BackToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProjectSheet As Global.Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolFrequencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency60HzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OperationToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationCopyProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolFrequency50HzEuropeModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzNormalModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzChinaModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency50HzJapanModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency60HzNormalModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolFrequency60HzKoreaModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
