// Stand-in for SpreadsheetGear's IWorkbook, IWorksheets and FileFormat: wraps an NPOI workbook (.xls or .xlsx).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using NPOI.XSSF.UserModel.Extensions;

namespace SpreadsheetGear
{
    /// <summary>
    /// Only two of SpreadsheetGear's file formats exist in this stub. Others that SpreadsheetGear
    /// offers, such as CSV, cannot be requested here.
    /// </summary>
    public enum FileFormat
    {
        Excel8,
        OpenXMLWorkbook
    }

    public interface IWorkbook
    {
        IWorksheets Worksheets { get; }
        IWorksheets Sheets { get; }
        void SaveAs(string filename, FileFormat fileFormat);
    }

    public interface IWorksheets : IEnumerable
    {
        int Count { get; }
        IWorksheet this[int index] { get; }
        IWorksheet this[string name] { get; }
        IWorksheet Add();
    }

    /// <summary>Where a colour sits in a cell style.</summary>
    internal enum Slot { Left, Top, Right, Bottom, Diagonal, Fore, Back }

    internal sealed class Workbook : IWorkbook, IWorksheets
    {
        internal readonly NPOI.SS.UserModel.IWorkbook Book;
        private readonly List<Worksheet> _sheets = new List<Worksheet>();
        // Styles derived from (existing style, change), so repeated formatting reuses one style.
        private readonly Dictionary<string, ICellStyle> _derived = new Dictionary<string, ICellStyle>();

        internal Workbook(string fileName)
        {
            if (fileName == null)
            {
                Book = new HSSFWorkbook();
                Book.CreateSheet("Sheet1");
            }
            else
            {
                using (var stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    Book = WorkbookFactory.Create(stream);
                }
            }
            for (int i = 0; i < Book.NumberOfSheets; i++)
            {
                _sheets.Add(new Worksheet(this, Book.GetSheetAt(i)));
            }
        }

        public IWorksheets Worksheets { get { return this; } }

        public IWorksheets Sheets { get { return this; } }

        public int Count { get { return _sheets.Count; } }

        public IWorksheet this[int index] { get { return _sheets[index]; } }

        public IWorksheet this[string name]
        {
            get { return _sheets.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }

        public IEnumerator GetEnumerator()
        {
            return _sheets.ToList().GetEnumerator();
        }

        /// <summary>Appends a sheet named "SheetN" with the first free N.</summary>
        public IWorksheet Add()
        {
            int n = _sheets.Count + 1;
            while (Book.GetSheet("Sheet" + n) != null) n++;
            var sheet = new Worksheet(this, Book.CreateSheet("Sheet" + n));
            _sheets.Add(sheet);
            return sheet;
        }

        internal void Remove(Worksheet sheet)
        {
            Book.RemoveSheetAt(sheet.Index);
            _sheets.Remove(sheet);
        }

        internal bool IsXlsx { get { return Book is XSSFWorkbook; } }

        /// <summary>Writes the workbook in the given format, converting it when it was opened in the other one.</summary>
        public void SaveAs(string filename, FileFormat fileFormat)
        {
            var book = (fileFormat == FileFormat.OpenXMLWorkbook) == IsXlsx ? Book : Converter.Convert(this, fileFormat);
            using (var stream = new FileStream(filename, FileMode.Create, FileAccess.Write))
            {
                book.Write(stream);
            }
        }

        /// <summary>Gives the cell a copy of its style with one change applied; <paramref name="key"/> names the change.</summary>
        internal void Restyle(ICell cell, string key, Action<ICellStyle> change)
        {
            var old = cell.CellStyle;
            string id = old.Index + "|" + key;
            ICellStyle style;
            if (!_derived.TryGetValue(id, out style))
            {
                style = Book.CreateCellStyle();
                style.CloneStyleFrom(old);
                change(style);
                _derived[id] = style;
            }
            cell.CellStyle = style;
        }

        /// <summary>A new font of this workbook copied from the style's font, to be changed and set on the style.</summary>
        internal NPOI.SS.UserModel.IFont CopyFont(ICellStyle style)
        {
            var font = Book.CreateFont();
            font.CloneStyleFrom(style.GetFont(Book));
            style.SetFont(font);
            return font;
        }

        internal static void SetColor(NPOI.SS.UserModel.IWorkbook book, ICellStyle style, Slot slot, Color color)
        {
            var xs = style as XSSFCellStyle;
            if (xs != null)
            {
                var c = new XSSFColor(new byte[] { 255, color.R, color.G, color.B });
                switch (slot)
                {
                    case Slot.Fore: xs.SetFillForegroundColor(c); break;
                    case Slot.Back: xs.SetFillBackgroundColor(c); break;
                    case Slot.Diagonal: xs.SetDiagonalBorderColor(c); break;
                    default: xs.SetBorderColor(ToSide(slot), c); break;
                }
                return;
            }
            short index = PaletteIndex((HSSFWorkbook)book, color);
            switch (slot)
            {
                case Slot.Left: style.LeftBorderColor = index; break;
                case Slot.Top: style.TopBorderColor = index; break;
                case Slot.Right: style.RightBorderColor = index; break;
                case Slot.Bottom: style.BottomBorderColor = index; break;
                case Slot.Diagonal: style.BorderDiagonalColor = index; break;
                case Slot.Fore: style.FillForegroundColor = index; break;
                case Slot.Back: style.FillBackgroundColor = index; break;
            }
        }

        /// <summary>The colour in the slot, or null where it is automatic.</summary>
        internal static Color? GetColor(NPOI.SS.UserModel.IWorkbook book, ICellStyle style, Slot slot)
        {
            var xs = style as XSSFCellStyle;
            if (xs != null)
            {
                XSSFColor c = slot == Slot.Fore ? xs.FillForegroundXSSFColor : slot == Slot.Back ? xs.FillBackgroundXSSFColor
                    : slot == Slot.Diagonal ? xs.DiagonalBorderXSSFColor : xs.GetBorderColor(ToSide(slot));
                return FromRgb(c == null ? null : c.RGB);
            }
            short index = slot == Slot.Left ? style.LeftBorderColor : slot == Slot.Top ? style.TopBorderColor : slot == Slot.Right ? style.RightBorderColor
                : slot == Slot.Bottom ? style.BottomBorderColor : slot == Slot.Diagonal ? style.BorderDiagonalColor : slot == Slot.Fore ? style.FillForegroundColor : style.FillBackgroundColor;
            return PaletteColor((HSSFWorkbook)book, index);
        }

        internal static void SetFontColor(NPOI.SS.UserModel.IWorkbook book, NPOI.SS.UserModel.IFont font, Color color)
        {
            var xf = font as XSSFFont;
            if (xf != null)
            {
                xf.SetColor(new XSSFColor(new byte[] { 255, color.R, color.G, color.B }));
            }
            else
            {
                font.Color = PaletteIndex((HSSFWorkbook)book, color);
            }
        }

        internal static Color? GetFontColor(NPOI.SS.UserModel.IWorkbook book, NPOI.SS.UserModel.IFont font)
        {
            var xf = font as XSSFFont;
            if (xf != null)
            {
                var c = xf.GetXSSFColor();
                return FromRgb(c == null ? null : c.RGB);
            }
            return PaletteColor((HSSFWorkbook)book, font.Color);
        }

        private static BorderSide ToSide(Slot slot)
        {
            switch (slot)
            {
                case Slot.Left: return BorderSide.LEFT;
                case Slot.Top: return BorderSide.TOP;
                case Slot.Right: return BorderSide.RIGHT;
                default: return BorderSide.BOTTOM;
            }
        }

        /// <summary>The .xls palette holds 56 colours: an exact match, else the nearest one.</summary>
        private static short PaletteIndex(HSSFWorkbook book, Color color)
        {
            var palette = book.GetCustomPalette();
            var found = palette.FindColor(color.R, color.G, color.B) ?? palette.FindSimilarColor(color.R, color.G, color.B);
            return found.Indexed;
        }

        private static Color? PaletteColor(HSSFWorkbook book, short index)
        {
            // 64 and 0x7FFF mean "automatic" in the .xls format.
            if (index == 64 || index == 0x7FFF) return null;
            var c = book.GetCustomPalette().GetColor(index);
            return FromRgb(c == null ? null : c.RGB);
        }

        private static Color? FromRgb(byte[] rgb)
        {
            if (rgb == null || rgb.Length < 3) return null;
            int o = rgb.Length - 3;
            return Color.FromArgb(unchecked((int)0xFF000000) | rgb[o] << 16 | rgb[o + 1] << 8 | rgb[o + 2]);
        }
    }
}
