/*
 * Reads price records back from a workbook in the layout Exporter writes. For each FileTemplate
 * sheet it scans rows from row 2 and stops at the first row whose No cell is not an integer. It
 * skips rows with an empty model name and yields a record tagged with the sheet's category.
 * IsImpotableFile checks that every template sheet exists. Both methods load their file into the
 * shared IExcelManager, so each call replaces the workbook the other had loaded.
 */
using System;
using System.Collections.Generic;
using Midarel.St.Excel;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 料金インポーター機能を提供します。
    /// </summary>
    public class Importer
    {
        private const int DataStartRow = 2;

        private const int NoColumn = 0;
        private const int TypeColumn = 1;
        private const int ModelNameColumn = 2;
        private const int HorsepowerColumn = 3;
        private const int PriceColumn = 4;

        private IExcelManager _excelManager;

        public Importer(IExcelManager excelManager)
        {
            _excelManager = excelManager;
        }

        /// <summary>
        /// 指定したパスからExcelファイルを読み込みます。
        /// </summary>
        /// <param name="filePath">読み込むExcelファイルのパス</param>
        /// <returns>料金情報のコレクション</returns>
        public IEnumerable<PriceDataRecord> Import(string filePath)
        {
            // Import is an iterator, so this load happens only when enumeration starts, and each
            // new enumeration loads the file again.
            _excelManager.Load(filePath);

            foreach (var template in FileTemplate.GetFileTemplates())
            {
                _excelManager.Sheet = template.SheetName;

                // MaxRows is an exclusive upper bound, so a sheet numbered all the way down ends
                // here instead of at a non-numbered row.
                for (int rowIndex = DataStartRow; rowIndex < _excelManager.MaxRows; rowIndex++ )
                {
                    // Example: No cells 1, 2, then blank end the sheet after two records; a text
                    // value such as a heading ends it as well.
                    if (IsTerminationRow(rowIndex)) break;
                    // A numbered row with an empty model name is skipped without stopping the
                    // sheet.
                    if (!IsReadableRow(rowIndex)) continue;

                    yield return new PriceDataRecord
                    {
                        Category = template.Category,
                        Type = GetString(TypeColumn, rowIndex),
                        ModelName = GetString(ModelNameColumn, rowIndex),
                        Horsepower = GetDoubleOrNull(HorsepowerColumn, rowIndex),
                        Price = GetDoubleOrNull(PriceColumn, rowIndex),
                    };
                }
            }
        }

        /// <summary>
        /// 指定したパスがインポートに対応しているファイルかどうかを返却します。
        /// 判定は規定のワークシートが存在するかどうかを調べる、
        /// 比較的単純な物を利用しています。
        /// </summary>
        /// <param name="filePath">インポートするファイルのパス</param>
        /// <returns>インポートに対応していればTrue、それ以外はFalse</returns>
        public bool IsImpotableFile(string filePath)
        {
            _excelManager.Load(filePath);

            foreach (var template in FileTemplate.GetFileTemplates())
            {
                // 指定されたシートが存在しなければ対応していないファイルと判定する
                if (!_excelManager.Exists(template.SheetName)) return false;
            }

            return true;
        }

        /// <summary>
        /// 処理を終了するべき行かどうかを判定します。
        /// </summary>
        /// <param name="rowIndex">行位置</param>
        /// <returns>処理を終了する場合True、継続する場合はFalse</returns>
        private bool IsTerminationRow(int rowIndex)
        {
            var value = _excelManager.GetValue(NoColumn, rowIndex);

            int no = 0;
            // The scan continues only for values whose string form parses as an int; a value such
            // as 3.5 or "1a" stops it.
            return value == null || !int.TryParse(value.ToString(), out no);
        }

        private bool IsReadableRow(int rowIndex)
        {
            var value = _excelManager.GetValue(ModelNameColumn, rowIndex);

            // ModelName is the only cell a row needs; Type may be empty and the numeric cells may
            // be null.
            return (value != null) && (value.ToString() != string.Empty);
        }

        private string GetString(int columnIndex, int rowIndex)
        {
            // Empty cells become empty strings, never null.
            return (_excelManager.GetValue(columnIndex, rowIndex) ?? string.Empty).ToString();
        }

        private double? GetDoubleOrNull(int columnIndex, int rowIndex)
        {
            // An empty cell stays null, while a non-numeric value such as "abc" becomes 0, so the
            // two cases stay distinct; parsing uses the current culture.
            double? value = null;

            var temp = _excelManager.GetValue(columnIndex, rowIndex);
            if (temp != null)
            {
                // 数値変換に失敗した場合は0とする
                double result = 0;
                double.TryParse(temp.ToString(), out result);
                value = result;
            }

            return value;
        }
    }
}
