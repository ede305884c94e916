' Defines what a spreadsheet backend must offer: loading and saving a workbook file, adding,
' copying and removing sheets, reading and writing cell values and pictures, and styling, sizing,
' hiding and merging cells, rows and columns. Cell members take a column and row index, and
' styling members take a range string. The Sheet property is typed as Object and can be both read
' and set. Print layout goes through PrintOptions, and GetPrintDocument returns a standard
' PrintDocument for output.
Namespace Excel
Public Interface IExcelManager

    ReadOnly Property MaxSheets As Integer

    Property Sheet As Object

    ReadOnly Property PrintOptions As IExcelPrintOptions

    Sub Load(ByVal filePath As String)

    Sub Save(ByVal filePath As String)

    Sub Add(ByVal sheetName As String)

    ''' <summary>
    ''' Source and destination are passed as strings, together with a start and final column and row
    ''' that bound the copied area.
    ''' </summary>
    Sub Copy(ByVal source As String, ByVal destination As String, ByVal startColumn As Integer, ByVal startRow As Integer, ByVal finalColumn As Integer, ByVal finalRow As Integer)

    Sub Remove()

    Function GetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Object

    Sub SetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object)

    Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal filePath As String, ByVal zoom As Single)

    ''' <summary>
    ''' Same as the path overload, but takes an Image already in memory instead of a file path.
    ''' </summary>
    Sub SetPicture(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal bitmap As Image, ByVal zoom As Single)

    Sub SetSheetVisible(ByVal visible As Boolean)

    ''' <summary>
    ''' Members taking firstIndex and lastIndex act on the whole span from the first index to the
    ''' last in a single call.
    ''' </summary>
    Sub SetColumnWidth(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal width As Single)

    Sub SetRowHeight(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal height As Single)

    Function GetColumnVisible(ByVal columnIndex As Integer) As Boolean

    Sub SetColumnVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean)

    Sub SetRowVisible(ByVal firstIndex As Integer, ByVal lastIndex As Integer, ByVal visible As Boolean)

    ''' <summary>
    ''' index selects which border line of the range gets the style and color.
    ''' </summary>
    Sub SetBoderStyle(ByVal range As String, ByVal index As BorderLineIndex, ByVal style As BorderLineStyle, ByVal color As Color)

    Sub SetBackColor(ByVal range As String, ByVal pattern As Integer, ByVal color As Color)

    Sub SetFontStyle(ByVal range As String, ByVal family As String, ByVal bold As Boolean, ByVal size As Single, ByVal color As Color)

    Sub SetAlignment(ByVal range As String, ByVal horizontal As Integer, ByVal vertical As Integer)

    Sub SetFormatString(ByVal range As String, ByVal formatString As String)

    Sub SetWrapText(ByVal range As String, ByVal wrapText As Boolean)

    Sub SetShrinkToFit(ByVal range As String, ByVal shrinkToFit As Boolean)

    Sub SetHyperlinks(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object, ByVal address As String)

    Sub SetPageBreak(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal type As Integer)

    Sub MergeRange(ByVal range As String)

    Sub AutofitColumn(ByVal firstIndex As Integer, ByVal lastIndex As Integer)

    Sub AutofitRow(ByVal firstIndex As Integer, ByVal lastIndex As Integer)

    Function GetPrintDocument() As Printing.PrintDocument

End Interface
End Namespace
