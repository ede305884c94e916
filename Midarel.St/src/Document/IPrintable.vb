' Exposes a printable item's title and a System.Drawing.Printing PrintDocument for printing.
Imports System.Drawing.Printing

Namespace Document
    Public Interface IPrintable

        ReadOnly Property Title As String

        Function GetPrintDocument() As PrintDocument
    End Interface
End Namespace
