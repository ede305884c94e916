Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.St
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control

Public Class SheetTests

    ''' <summary>The output dialog's pattern sheet: a check-all column, Excel/DXF/PDF columns, two preview columns.</summary>
    Private Shared Function CreatePatternSheet() As SettingSheet
        Dim sheet As New SettingSheet() With {.MaxColumns = 6, .MaxRows = 7}
        For row As Integer = 0 To sheet.MaxRows - 1
            For column As Integer = 0 To 3
                sheet(column, row).Editor = New CheckBoxEditor()
            Next
            sheet(4, row).Editor = New ButtonEditor()
            sheet(5, row).Editor = New ButtonEditor()
        Next
        Return sheet
    End Function

    <Fact>
    Public Sub OutputPattern_CheckAllAndOneCell_ReadBackAsPatterns()
        Dim sheet As SettingSheet = CreatePatternSheet()
        Dim editor As New OutputPatternEditor(sheet)

        ' The user ticks the Excel column's check-all box, then the PDF cell of the table row.
        sheet.SetValue(1, 0, True)
        editor.ChangeCheckState(1, 0)
        sheet.SetValue(3, 2, True)
        editor.ChangeCheckState(3, 2)

        Dim patterns = editor.GetPattern().ToList()
        Assert.Equal(7, patterns.Count)
        Assert.Equal(6, patterns.Where(Function(p) p.Document = DocumentType.Excel).Count())
        Assert.Equal(PageType.Table, patterns.Single(Function(p) p.Document = DocumentType.Pdf).Page)
        Assert.False(editor.IsDxfSelected())
        ' The check-all boxes follow: Excel all, PDF some (mixed), DXF none; rows are mixed.
        Assert.Equal(1, sheet.GetValue(Of Integer)(1, 0))
        Assert.Equal(2, sheet.GetValue(Of Integer)(3, 0))
        Assert.Equal(0, sheet.GetValue(Of Integer)(2, 0))
        Assert.Equal(2, sheet.GetValue(Of Integer)(0, 1))
    End Sub

End Class
