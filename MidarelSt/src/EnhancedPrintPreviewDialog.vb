' Makes the stock preview dialog non-customizable, hides its menu bar and one standard-toolbar
' tool, and changes how printing starts. On Load, the dialog's Printing event is hooked to always
' cancel its built-in print path. The print button is hooked to open a system print dialog
' instead. The index constants assume the toolbar and tool order that the base dialog builds.
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinToolbars

Public Class EnhancedPrintPreviewDialog
	Inherits UltraPrintPreviewDialog

	Private Const MenuIndex As Integer = 1
	Private Const StarndardToolbarIndex As Integer = 0
	Private Const PrintButtonToolIndex As Integer = 0
	Private Const CloseButtonToolIndex As Integer = 14

	Private Sub EnhancedPrintPreviewDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
		Dim dialog = CType(sender, UltraPrintPreviewDialog)

		dialog.ToolbarsManager.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
		dialog.ToolbarsManager.RuntimeCustomizationOptions = RuntimeCustomizationOptions.None

		Dim menu = dialog.ToolbarsManager.Toolbars(MenuIndex)
		menu.IsMainMenuBar = False
		menu.Visible = False

		Dim starndardToolbar = dialog.ToolbarsManager.Toolbars(StarndardToolbarIndex)
		starndardToolbar.Tools(CloseButtonToolIndex).CustomizedVisible = Infragistics.Win.DefaultableBoolean.False

		' Setting Cancel on every Printing event stops the base dialog from printing through its
		' own path.
		AddHandler dialog.Printing, AddressOf CancelPrint

		' This handler runs alongside the tool's own click handling and asks for a printer before
		' printing.
		AddHandler starndardToolbar.Tools(PrintButtonToolIndex).ToolClick, AddressOf PrinterSelectPrint
	End Sub

	Private Sub CancelPrint(sender As Object, e As PrintingEventArgs)
		CType(e, System.ComponentModel.CancelEventArgs).Cancel = True
	End Sub

	Private Sub PrinterSelectPrint(sender As Object, e As EventArgs)
		' The clicked tool's toolbars manager docks inside the preview dialog, so its container is
		' cast back to that dialog.
		Dim dialog = CType(CType(sender, ToolBase).ToolbarsManager.DockWithinContainer, UltraPrintPreviewDialog)
		Using printDialog = New System.Windows.Forms.PrintDialog()
			printDialog.Document = dialog.Document
			printDialog.UseEXDialog = True
			' Only OK prints the document; Cancel leaves it unprinted, and Using disposes the
			' print dialog either way.
			If printDialog.ShowDialog(dialog) = System.Windows.Forms.DialogResult.OK Then
				printDialog.Document.Print()
			End If
		End Using
	End Sub
End Class
