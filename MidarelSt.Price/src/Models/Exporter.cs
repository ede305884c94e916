/*
 * Writes price records into the workbook template named by the "PriceListUserTemplate" app setting
 * and saves the result to the requested path. For each FileTemplate it selects the sheet by name,
 * writes the records of that sheet's category from row 2 down, and autofits the columns. The
 * records sequence is enumerated once per template, so a lazily produced sequence is re-evaluated
 * for every sheet.
 */
using System.Collections.Generic;
using System.IO;
using Midarel.St.Excel;
using VALRIVIA.Framework.Util;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 料金エクスポーター機能を提供します。
    /// </summary>
    public class Exporter
    {
        /// <summary>
        /// Importer uses the same row and column indexes, so changing the layout here requires the
        /// same change there.
        /// </summary>
        private const int DataStartRow = 2;

        private const int NoColumn = 0;
        private const int TypeColumn = 1;
        private const int ModelNameColumn = 2;
        private const int HorsepowerColumn = 3;
        private const int PriceColumn = 4;

        private IExcelManager _excelManager;

        public Exporter(IExcelManager excelManager)
        {
            _excelManager = excelManager;
        }

        /// <summary>
        /// 指定したパスにExcelファイルを出力します。
        /// </summary>
        /// <param name="filePath">出力するExcelファイルのパス</param>
        /// <param name="records">料金情報のコレクション</param>
        public void Export(string filePath, IEnumerable<PriceDataRecord> records)
        {
            // テンプレートを読み込む
            var baseFile = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("PriceListUserTemplate"));
           
            _excelManager.Load(baseFile);

            // データを出力する
            foreach (var template in FileTemplate.GetFileTemplates())
            {
                ExportBody(records, template);
                AutofitColumn();
            }

            _excelManager.Sheet = 0; // 開いたときに先頭のシートが表示されるようにする

            _excelManager.Save(filePath);
        }

        private void ExportBody(IEnumerable<PriceDataRecord> records, FileTemplate template)
        {
            _excelManager.Sheet = template.SheetName;

            var index = 0;
            foreach (var record in GetRecordForCategory(records, template.Category))
            {
                // index is incremented after use: the first record goes to row 2 with number 1 in
                // the No column, the second to row 3 with number 2.
                var rowIndex = DataStartRow + index++;

                _excelManager.SetValue(NoColumn, rowIndex, index);
                _excelManager.SetValue(TypeColumn, rowIndex, record.Type);
                _excelManager.SetValue(ModelNameColumn, rowIndex, record.ModelName);
                _excelManager.SetValue(HorsepowerColumn, rowIndex, record.Horsepower);
                _excelManager.SetValue(PriceColumn, rowIndex, record.Price);
            }
        }

        private void AutofitColumn()
        {
            // The No column is left out; only the Type through Price columns are resized.
            _excelManager.AutofitColumn(TypeColumn, PriceColumn);
        }

        private IEnumerable<PriceDataRecord> GetRecordForCategory(IEnumerable<PriceDataRecord> source, int category)
        {
            // Deferred filter: rows are written while records are streamed, and a category with no
            // records leaves its sheet body unwritten.
            foreach (var s in source) if (s.Category == category) yield return s;
        }
    }
}
