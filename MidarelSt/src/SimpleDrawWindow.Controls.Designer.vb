Partial Public Class SimpleDrawWindow
    Inherits Midarel.St.DrawWindowBase

    Friend WithEvents MasterMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpContentsIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutputToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer

    Friend WithEvents Label1 As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ComboBox1 As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox

    Friend WithEvents Button1 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents Button2 As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignDrawPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents SheetPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents SheetTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage

    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage

    Friend WithEvents OutdoorUnitSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IndoorDataSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents InformationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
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
    Friend WithEvents OperationToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationUndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationRedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
