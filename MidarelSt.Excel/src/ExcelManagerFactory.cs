namespace Midarel.St.Excel
{
    /// <summary>
    /// Excelマネージャを作成するクラス
    /// </summary>
    public class ExcelManagerFactory
    {
        /// <summary>
        ///  Excelマネージャ作成
        /// </summary>
        /// <returns>Excelマネージャ</returns>
        public IExcelManager Create()
        {
            // Every manager starts with a fresh workbook, so callers that need a file must call
            // Load afterwards.
            return new SpreadsheetGearManager();
        }
    }
}
