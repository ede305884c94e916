' Print-layout settings for a sheet: margins, page-count limits across and down, paper size and
' orientation, all given as plain numbers.
Namespace Excel
Public Interface IExcelPrintOptions

    Sub SetPrintMargins(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double)

    Sub SetMaxPages(ByVal horizontally As Integer, ByVal vertically As Integer)

    Sub SetPaperSizes(ByVal paperSize As Integer)

    Sub SetOrientation(ByVal pageOrientation As Integer)

End Interface
End Namespace
