' Supplies the IExcelManager implementation, creating a new SpreadsheetGear-based manager on each
' call.
Namespace Excel
    Public Class ExcelManagerFactory

        Public Function Create() As IExcelManager
            Return New SpreadsheetGearManager()
        End Function

    End Class
End Namespace
