Imports Midarel.St.UI.Forms

Partial Class UnitConnectionWindow
    Inherits Midarel.St.WizardWindow

    Friend WithEvents TempratureLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CoolingDBLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents HeatingWBLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents OutdoorTempPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents IndoorUnitPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents Panel3 As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents SelectableLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents AddButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents DeleteButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents Panel2 As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents ConnectedLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ConnectedSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents SelectableSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationNextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationMultiCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MultiCopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpToolStripButton As System.Windows.Forms.ToolStripButton

End Class
