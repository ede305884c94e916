// Stand-in for SpreadsheetGear's Factory: creates a new workbook or opens an .xls/.xlsx file through NPOI.
namespace SpreadsheetGear
{
    public static class Factory
    {
        /// <summary>A new workbook (Excel 97-2003 format until saved otherwise) with one sheet, "Sheet1".</summary>
        public static IWorkbook GetWorkbook()
        {
            return new Workbook(null);
        }

        public static IWorkbook GetWorkbook(string fileName)
        {
            return new Workbook(fileName);
        }
    }
}
