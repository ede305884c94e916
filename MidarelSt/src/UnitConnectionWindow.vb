' Declares the controls and private state of a wizard-step window that shows an outdoor unit sheet
' and indoor unit lists, with save, undo/redo, and back/next split-button navigation. The state
' fields pair a memento-style solver with the current view state and remember an optional outdoor
' row. Disposal releases the component container before handing off to the base window.
Imports Midarel.St.Sheets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UnitConnectionWindow
    Inherits WizardWindow

    ''' <summary>
    ''' Container for non-visual components; Dispose releases it only on the explicit disposing path
    ''' and only when it was ever created.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    '''<summary>
    '''需要设计器变量。
    '''</summary>

    Friend WithEvents DownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OutdoorListPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents OutdoorListLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents OutdoorSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents HelpToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterStatusBar As VALRIVIA.Framework.UI.Forms.Control.BasicStatusBar
    Friend WithEvents FileSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents NextUnitConnectionDrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextCentralControllerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextPrintSysmteCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackIndoorListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OperationUndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OperationRedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CoolNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents HeatNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Colon-separated template holding three placeholder tokens; being a constant, it is never
    ''' altered, so each use must substitute the tokens itself.
    ''' </summary>
    Private Const DragDropKey As String = "%TYPE%:%TOP%:%BOTTOM%"
    Private _connectedListEditor As IndoorListEditor
    Private _selectableListEditor As IndoorListEditor
    Private _outdoorListEditor As OutdoorListEditor
    ''' <summary>
    ''' Its type argument matches the type of _viewState, so states it handles and the current view
    ''' state are interchangeable.
    ''' </summary>
    Private _solver As Midarel.St.Memento.StateSolver(Of Midarel.St.Memento.ViewState)
    Private _viewState As Midarel.St.Memento.ViewState
    ''' <summary>
    ''' Nullable, so it starts as Nothing and stays so until an outdoor row id is stored, which lets
    ''' "no row yet" differ from row 0.
    ''' </summary>
    Private _lastOutdoorRowId As Integer?

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Dispose runs even if disposing the components throws.
        Try
            ' AndAlso short-circuits, so a null container is never touched and the finalizer path
            ' (disposing False) skips managed cleanup.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
