' Adapts an Infragistics worksheet's print options to IExcelPrintOptions, so callers can set
' margins, page fitting, paper size and orientation without using the library's types. Each method
' writes directly to the PrintOptions object passed to the constructor.
Imports Infragistics.Documents.Excel

Namespace Excel

    Public Class AdvantageExcelPrintOption
        Implements IExcelPrintOptions

        ''' <summary>
        ''' Every setter writes to this object, and nothing is cached here.
        ''' </summary>
        Private _printOptions As Infragistics.Documents.Excel.PrintOptions

        Public Sub New(printOptions As Infragistics.Documents.Excel.PrintOptions)
            _printOptions = printOptions
        End Sub

        Public Sub SetPrintMargins(left As Double, top As Double, right As Double, bottom As Double) Implements IExcelPrintOptions.SetPrintMargins
            _printOptions.LeftMargin = left
            _printOptions.TopMargin = top
            _printOptions.RightMargin = right
            _printOptions.BottomMargin = bottom
        End Sub

        Public Sub SetMaxPages(horizontally As Integer, vertically As Integer) Implements IExcelPrintOptions.SetMaxPages
            ' Zero in both directions switches to scaling-factor mode and leaves the stored page
            ' counts as they were. Any other pair, such as (1, 0), selects fit-to-pages and writes
            ' both values as given.
            If horizontally = 0 AndAlso vertically = 0 Then
                _printOptions.ScalingType = Infragistics.Documents.Excel.ScalingType.UseScalingFactor
            Else
                _printOptions.ScalingType = Infragistics.Documents.Excel.ScalingType.FitToPages
                _printOptions.MaxPagesHorizontally = horizontally
                _printOptions.MaxPagesVertically = vertically
            End If
        End Sub

        Public Sub SetPaperSizes(paperSize As Integer) Implements IExcelPrintOptions.SetPaperSizes
            ' The integer is cast straight to the library enum with no range check, so callers
            ' must pass that enum's own numeric values. The same holds for orientation below.
            _printOptions.PaperSize = CType(paperSize, Infragistics.Documents.Excel.PaperSize)
        End Sub

        Public Sub SetOrientation(pageOrientation As Integer) Implements IExcelPrintOptions.SetOrientation
            _printOptions.Orientation = CType(pageOrientation, Infragistics.Documents.Excel.Orientation)
        End Sub
    End Class

End Namespace
