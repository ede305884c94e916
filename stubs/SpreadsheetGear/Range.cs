// Stand-in for SpreadsheetGear's IRange, HAlign, VAlign and PageBreak: a block of cells of an NPOI sheet, zero-based (row, column).
using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace SpreadsheetGear
{
    public enum HAlign { General, Left, Center, Right, Fill, Justify, CenterAcrossSelection, Distributed }

    public enum VAlign { Top, Center, Bottom, Justify, Distributed }

    public enum PageBreak { None, Manual, Automatic }

    public interface IRange
    {
        /// <summary>Cells relative to this range's top-left cell.</summary>
        IRange this[int row, int column] { get; }
        IRange this[int row1, int column1, int row2, int column2] { get; }
        /// <summary>An A1 address such as "B2", "A1:C3", "B:D" or "2:4".</summary>
        IRange this[string address] { get; }
        object Value { get; set; }
        int RowCount { get; }
        int ColumnCount { get; }
        IRange Cells { get; }
        IRange Columns { get; }
        IRange Rows { get; }
        bool Hidden { get; set; }
        double ColumnWidth { get; set; }
        double RowHeight { get; set; }
        IBorders Borders { get; }
        IInterior Interior { get; }
        IFont Font { get; }
        HAlign HorizontalAlignment { get; set; }
        VAlign VerticalAlignment { get; set; }
        bool WrapText { get; set; }
        bool ShrinkToFit { get; set; }
        string NumberFormat { get; set; }
        PageBreak PageBreak { get; set; }
        void Copy(IRange destination);
        void Merge();
        void AutoFit();
    }

    internal sealed class Range : IRange, IBorders
    {
        internal readonly Worksheet Sheet;
        internal readonly int Row1, Col1, Row2, Col2;

        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            Sheet = sheet;
            Row1 = row1;
            Col1 = col1;
            Row2 = row2;
            Col2 = col2;
        }

        private ISheet S { get { return Sheet.Sheet; } }

        /// <summary>True when the range covers whole columns, false when whole rows (a whole sheet counts as columns).</summary>
        private bool WholeColumns { get { return Row1 == 0 && Row2 == Sheet.LastRow; } }

        private bool WholeRows { get { return Col1 == 0 && Col2 == Sheet.LastColumn; } }

        public IRange this[int row, int column]
        {
            get { return new Range(Sheet, Row1 + row, Col1 + column, Row1 + row, Col1 + column); }
        }

        public IRange this[int row1, int column1, int row2, int column2]
        {
            get { return new Range(Sheet, Row1 + row1, Col1 + column1, Row1 + row2, Col1 + column2); }
        }

        public IRange this[string address]
        {
            get
            {
                var parts = address.Split(':');
                var first = Parse(parts[0]);
                var last = Parse(parts[parts.Length - 1]);
                // A part without a row ("B") spans all rows, one without a column ("2") all columns.
                return new Range(Sheet, Row1 + (first[0] ?? 0), Col1 + (first[1] ?? 0),
                    Row1 + (last[0] ?? Sheet.LastRow - Row1), Col1 + (last[1] ?? Sheet.LastColumn - Col1));
            }
        }

        private static int?[] Parse(string reference)
        {
            var m = Regex.Match(reference.Trim(), @"^\$?([A-Za-z]*)\$?(\d*)$");
            if (!m.Success || m.Length == 0) throw new ArgumentException("Invalid cell reference: " + reference);
            int? col = null, row = null;
            if (m.Groups[1].Length > 0) col = m.Groups[1].Value.ToUpperInvariant().Aggregate(0, (n, ch) => n * 26 + ch - 'A' + 1) - 1;
            if (m.Groups[2].Length > 0) row = int.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture) - 1;
            return new[] { row, col };
        }

        public int RowCount { get { return Row2 - Row1 + 1; } }

        public int ColumnCount { get { return Col2 - Col1 + 1; } }

        public IRange Cells { get { return this; } }

        public IRange Columns { get { return new Range(Sheet, 0, Col1, Sheet.LastRow, Col2); } }

        public IRange Rows { get { return new Range(Sheet, Row1, 0, Row2, Sheet.LastColumn); } }

        /// <summary>Row indexes that hold cells: whole columns stop at the last row in use.</summary>
        private int LastUsedRow { get { return WholeColumns ? Math.Min(Row2, S.LastRowNum) : Row2; } }

        /// <summary>Calls the action for every cell of the range, creating the cells; whole rows or columns only go as far as cells exist.</summary>
        private void Each(Action<ICell> action)
        {
            // Whole columns stop at the sheet's last used row, and whole rows stop at each row's
            // last existing cell, so values and formats set here never reach cells added later. In
            // SpreadsheetGear, a format set on whole rows or columns also applies to cells filled
            // in afterwards.
            for (int r = Row1; r <= LastUsedRow; r++)
            {
                int last = WholeRows ? Math.Min(Col2, (S.GetRow(r) == null ? 0 : S.GetRow(r).LastCellNum) - 1) : Col2;
                for (int c = Col1; c <= last; c++)
                {
                    action(Sheet.Cell(r, c, true));
                }
            }
        }

        internal void Restyle(string key, Action<ICellStyle> change)
        {
            Each(cell => Sheet.Book.Restyle(cell, key, change));
        }

        private ICellStyle FirstStyle
        {
            get
            {
                var cell = Sheet.Cell(Row1, Col1, false);
                return cell == null ? Sheet.Book.Book.GetCellStyleAt(0) : cell.CellStyle;
            }
        }

        /// <summary>The top-left cell's value: a double, string, bool, or null when empty; formulas give their result.</summary>
        public object Value
        {
            get
            {
                var cell = Sheet.Cell(Row1, Col1, false);
                if (cell == null) return null;
                var type = cell.CellType;
                if (type == CellType.Formula)
                {
                    var result = Sheet.Book.Book.GetCreationHelper().CreateFormulaEvaluator().Evaluate(cell);
                    switch (result.CellType)
                    {
                        case CellType.Numeric: return result.NumberValue;
                        case CellType.String: return result.StringValue;
                        case CellType.Boolean: return result.BooleanValue;
                        default: return null;
                    }
                }
                switch (type)
                {
                    case CellType.Numeric: return cell.NumericCellValue;
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    default: return null;
                }
            }
            set { Each(cell => SetValue(cell, value)); }
        }

        internal static void SetValue(ICell cell, object value)
        {
            if (value == null || value is DBNull)
            {
                cell.SetBlank();
            }
            else if (value is string || value is char || value is Enum)
            {
                cell.SetCellValue(value.ToString());
            }
            else if (value is bool)
            {
                cell.SetCellValue((bool)value);
            }
            else if (value is DateTime)
            {
                cell.SetCellValue(((DateTime)value).ToOADate());
            }
            else if (value is IConvertible)
            {
                cell.SetCellValue(Convert.ToDouble(value, CultureInfo.InvariantCulture));
            }
            else
            {
                cell.SetCellValue(value.ToString());
            }
        }

        /// <summary>Hidden state of whole columns, or of whole rows.</summary>
        public bool Hidden
        {
            get
            {
                if (WholeColumns) return S.IsColumnHidden(Col1);
                var row = S.GetRow(Row1);
                return row != null && row.ZeroHeight;
            }
            set
            {
                if (WholeColumns)
                {
                    for (int c = Col1; c <= Col2; c++) S.SetColumnHidden(c, value);
                }
                else
                {
                    for (int r = Row1; r <= Row2; r++) Sheet.Row(r).ZeroHeight = value;
                }
            }
        }

        /// <summary>Column width in characters of the standard font.</summary>
        public double ColumnWidth
        {
            get { return S.GetColumnWidth(Col1) / 256d; }
            set
            {
                for (int c = Col1; c <= Col2; c++) S.SetColumnWidth(c, Math.Min(255, Math.Max(0, value)) * 256);
            }
        }

        /// <summary>Row height in points.</summary>
        public double RowHeight
        {
            get { return Sheet.RowPoints(Row1); }
            set
            {
                for (int r = Row1; r <= Row2; r++) Sheet.Row(r).HeightInPoints = (float)value;
            }
        }

        public IBorders Borders { get { return this; } }

        public IBorder this[BordersIndex index] { get { return new Border(this, index); } }

        public IInterior Interior { get { return new Interior(this); } }

        public IFont Font { get { return new CellFont(this); } }

        public HAlign HorizontalAlignment
        {
            get { return (HAlign)(int)FirstStyle.Alignment; }
            set { Restyle("h=" + value, s => s.Alignment = (HorizontalAlignment)(int)value); }
        }

        public VAlign VerticalAlignment
        {
            get { return (VAlign)(int)FirstStyle.VerticalAlignment; }
            set { Restyle("v=" + value, s => s.VerticalAlignment = (VerticalAlignment)(int)value); }
        }

        public bool WrapText
        {
            get { return FirstStyle.WrapText; }
            set { Restyle("wrap=" + value, s => s.WrapText = value); }
        }

        public bool ShrinkToFit
        {
            get { return FirstStyle.ShrinkToFit; }
            set { Restyle("shrink=" + value, s => s.ShrinkToFit = value); }
        }

        public string NumberFormat
        {
            get { return FirstStyle.GetDataFormatString(); }
            set
            {
                short format = Sheet.Book.Book.CreateDataFormat().GetFormat(value);
                Restyle("format=" + format, s => s.DataFormat = format);
            }
        }

        /// <summary>A manual break above the range's first row, or left of its first column for whole columns.</summary>
        public PageBreak PageBreak
        {
            get
            {
                bool broken = WholeColumns ? Col1 > 0 && S.IsColumnBroken(Col1 - 1) : Row1 > 0 && S.IsRowBroken(Row1 - 1);
                return broken ? PageBreak.Manual : PageBreak.None;
            }
            set
            {
                // NPOI places a break after the given index; Automatic breaks are the printer's,
                // so only a manual break is written.
                if (WholeColumns)
                {
                    if (Col1 == 0) return;
                    if (value == PageBreak.Manual) S.SetColumnBreak(Col1 - 1); else S.RemoveColumnBreak(Col1 - 1);
                }
                else
                {
                    if (Row1 == 0) return;
                    if (value == PageBreak.Manual) S.SetRowBreak(Row1 - 1); else S.RemoveRowBreak(Row1 - 1);
                }
            }
        }

        /// <summary>Copies values, formulas, formats and merged areas to the same-sized block at the destination's top-left cell.</summary>
        public void Copy(IRange destination)
        {
            var dst = (Range)destination;
            bool sameBook = dst.Sheet.Book == Sheet.Book;
            for (int r = Row1; r <= LastUsedRow; r++)
            {
                for (int c = Col1; c <= Col2; c++)
                {
                    var from = Sheet.Cell(r, c, false);
                    int tr = dst.Row1 + r - Row1, tc = dst.Col1 + c - Col1;
                    if (from == null)
                    {
                        var old = dst.Sheet.Cell(tr, tc, false);
                        if (old != null) old.Row.RemoveCell(old);
                        continue;
                    }
                    var to = dst.Sheet.Cell(tr, tc, true);
                    // Styles are copied only when both sheets share a workbook, so a copy to
                    // another workbook loses the source formatting, unlike SpreadsheetGear's Copy,
                    // which carries formats across workbooks.
                    if (sameBook) to.CellStyle = from.CellStyle;
                    switch (from.CellType)
                    {
                        // The formula text is copied unchanged, so relative references still point
                        // where they did in the source, unlike SpreadsheetGear, which shifts
                        // relative references by the distance of the copy.
                        case CellType.Formula: to.SetCellFormula(from.CellFormula); break;
                        case CellType.Numeric: to.SetCellValue(from.NumericCellValue); break;
                        case CellType.String: to.SetCellValue(from.StringCellValue); break;
                        case CellType.Boolean: to.SetCellValue(from.BooleanCellValue); break;
                        case CellType.Error: to.SetCellErrorValue(from.ErrorCellValue); break;
                        default: to.SetBlank(); break;
                    }
                }
            }
            foreach (var m in S.MergedRegions.Where(m => m.FirstRow >= Row1 && m.LastRow <= Row2 && m.FirstColumn >= Col1 && m.LastColumn <= Col2))
            {
                dst.Sheet.Sheet.AddMergedRegion(new CellRangeAddress(m.FirstRow - Row1 + dst.Row1, m.LastRow - Row1 + dst.Row1,
                    m.FirstColumn - Col1 + dst.Col1, m.LastColumn - Col1 + dst.Col1));
            }
        }

        public void Merge()
        {
            S.AddMergedRegion(new CellRangeAddress(Row1, Row2, Col1, Col2));
        }

        /// <summary>Fits whole columns to their widest text, or whole rows to their tallest cell.</summary>
        public void AutoFit()
        {
            if (WholeColumns || !WholeRows)
            {
                for (int c = Col1; c <= Col2; c++) S.AutoSizeColumn(c, true);
                return;
            }
            var formatter = new DataFormatter();
            for (int r = Row1; r <= Math.Min(Row2, S.LastRowNum); r++)
            {
                var row = S.GetRow(r);
                if (row == null) continue;
                double height = 0;
                foreach (var cell in row.Cells)
                {
                    string text = formatter.FormatCellValue(cell);
                    if (text.Length == 0) continue;
                    // Line counts and heights are estimated here, not measured as in
                    // SpreadsheetGear: a wrapped line of 25 characters in a column 10 characters
                    // wide counts as 3 lines, and with an 11-point font the row becomes 3 × 11 ×
                    // 1.3 = 42.9 points.
                    int lines = text.Split('\n').Sum(line => cell.CellStyle.WrapText
                        ? Math.Max(1, (int)Math.Ceiling(line.Length / Math.Max(1, S.GetColumnWidth(cell.ColumnIndex) / 256d))) : 1);
                    height = Math.Max(height, lines * cell.CellStyle.GetFont(Sheet.Book.Book).FontHeightInPoints * 1.3);
                }
                // An empty row goes back to the sheet's default height.
                if (height == 0) row.Height = -1; else row.HeightInPoints = (float)height;
            }
        }
    }
}
