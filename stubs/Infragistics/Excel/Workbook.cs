// Stand-in for Infragistics.Documents.Excel: workbooks of worksheets, rows and cells, read and written as .xls or .xlsx through NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using NPOI.SS.UserModel;

namespace Infragistics.Documents.Excel
{
    public class Workbook
    {
        public WorksheetCollection Worksheets { get; } = new WorksheetCollection();

        public static Workbook Load(string fileName)
        {
            var result = new Workbook();
            using (var stream = File.OpenRead(fileName))
            using (var book = WorkbookFactory.Create(stream))
            {
                for (int s = 0; s < book.NumberOfSheets; s++)
                {
                    var source = book.GetSheetAt(s);
                    var sheet = result.Worksheets.Add(source.SheetName);
                    var rows = source.GetRowEnumerator();
                    while (rows.MoveNext())
                    {
                        var row = (IRow)rows.Current;
                        foreach (var cell in row.Cells)
                            sheet.Rows[row.RowNum].Cells[cell.ColumnIndex].Value = Read(cell, cell.CellType);
                    }
                }
            }
            return result;
        }

        private static object Read(ICell cell, CellType type)
        {
            switch (type)
            {
                case CellType.Numeric: return DateUtil.IsCellDateFormatted(cell) ? (object)cell.DateCellValue : cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.Formula: return Read(cell, cell.CachedFormulaResultType);
                default: return null;
            }
        }

        // A .xlsx name is written as Office Open XML, any other name in the Excel 97-2003 format.
        public void Save(string fileName)
        {
            IWorkbook book = string.Equals(Path.GetExtension(fileName), ".xlsx", StringComparison.OrdinalIgnoreCase)
                ? (IWorkbook)new NPOI.XSSF.UserModel.XSSFWorkbook()
                : new NPOI.HSSF.UserModel.HSSFWorkbook();
            using (book)
            {
                ICellStyle dateStyle = null;
                foreach (var sheet in Worksheets)
                {
                    var target = book.CreateSheet(sheet.Name);
                    foreach (var row in sheet.Rows.Items)
                    {
                        var targetRow = target.CreateRow(row.Key);
                        foreach (var cell in row.Value.Cells.Items)
                        {
                            var value = cell.Value.Value;
                            if (value == null) continue;
                            var targetCell = targetRow.CreateCell(cell.Key);
                            switch (value)
                            {
                                case string text: targetCell.SetCellValue(text); break;
                                case bool flag: targetCell.SetCellValue(flag); break;
                                case DateTime date:
                                    if (dateStyle == null)
                                    {
                                        dateStyle = book.CreateCellStyle();
                                        dateStyle.DataFormat = book.CreateDataFormat().GetFormat("yyyy/mm/dd hh:mm");
                                    }
                                    targetCell.SetCellValue(date);
                                    targetCell.CellStyle = dateStyle;
                                    break;
                                case IConvertible number when !(value is char) && !(value is Enum):
                                    targetCell.SetCellValue(Convert.ToDouble(number, System.Globalization.CultureInfo.InvariantCulture));
                                    break;
                                default: targetCell.SetCellValue(value.ToString()); break;
                            }
                        }
                    }
                }
                using (var stream = File.Create(fileName)) book.Write(stream);
            }
        }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly List<Worksheet> _items = new List<Worksheet>();
        public int Count => _items.Count;
        public Worksheet this[int index] => _items[index];
        public Worksheet Add(string name) { var sheet = new Worksheet(name); _items.Add(sheet); return sheet; }
        public IEnumerator<Worksheet> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Worksheet
    {
        internal Worksheet(string name) { Name = name; }
        public string Name { get; }
        public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();
    }

    // Rows and cells come into being when first asked for; a cell never set holds Nothing.
    public class WorksheetRowCollection
    {
        internal readonly SortedDictionary<int, WorksheetRow> Items = new SortedDictionary<int, WorksheetRow>();
        public WorksheetRow this[int index]
        {
            get
            {
                if (!Items.TryGetValue(index, out var row)) Items.Add(index, row = new WorksheetRow());
                return row;
            }
        }
    }

    public class WorksheetRow
    {
        public WorksheetCellCollection Cells { get; } = new WorksheetCellCollection();
    }

    public class WorksheetCellCollection
    {
        internal readonly SortedDictionary<int, WorksheetCell> Items = new SortedDictionary<int, WorksheetCell>();
        public WorksheetCell this[int index]
        {
            get
            {
                if (!Items.TryGetValue(index, out var cell)) Items.Add(index, cell = new WorksheetCell());
                return cell;
            }
        }
    }

    public class WorksheetCell
    {
        public object Value { get; set; }
    }

    public enum ScalingType { UseScalingFactor, FitToPages }

    // Excel's paper size codes.
    public enum PaperSize { Letter = 1, Legal = 5, Executive = 7, A3 = 8, A4 = 9, A5 = 11, B4 = 12, B5 = 13 }

    public enum Orientation { Landscape = 0, Portrait = 1 }

    public class PrintOptions
    {
        public double LeftMargin { get; set; }
        public double TopMargin { get; set; }
        public double RightMargin { get; set; }
        public double BottomMargin { get; set; }
        public ScalingType ScalingType { get; set; }
        public int MaxPagesHorizontally { get; set; }
        public int MaxPagesVertically { get; set; }
        public PaperSize PaperSize { get; set; }
        public Orientation Orientation { get; set; }
    }
}
