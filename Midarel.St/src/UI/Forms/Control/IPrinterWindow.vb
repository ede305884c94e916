' View contract that lets a presenter open the print setting dialog and read its result.
Imports Midarel.St.Entity

Namespace UI.Forms.Control
Public Interface IPrinterWindow

    Function ShowPrintSettingDialog() As DialogResult

End Interface
End Namespace
