// Stand-in for SpreadsheetGear's IWorksheet, IPrintable, IWorksheetWindowInfo and IHyperlinks: one NPOI sheet.
using NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    public enum SheetVisibility { Visible, Hidden, VeryHidden }

    /// <summary>A sheet that a print document can render.</summary>
    public interface IPrintable
    {
    }

    public interface IWorksheet : IPrintable
    {
        string Name { get; set; }
        SheetVisibility Visible { get; set; }
        IRange Cells { get; }
        IRange Range { get; }
        IPageSetup PageSetup { get; }
        IWorksheetWindowInfo WindowInfo { get; }
        Shapes.IShapes Shapes { get; }
        IHyperlinks Hyperlinks { get; }
        void Select();
        void Delete();
    }

    public interface IWorksheetWindowInfo
    {
        /// <summary>Distance in points from the sheet's left edge to the column's left edge.</summary>
        double ColumnToPoints(int column);
        /// <summary>Distance in points from the sheet's top edge to the row's top edge.</summary>
        double RowToPoints(int row);
    }

    public interface IHyperlinks
    {
        void Add(IRange range, string address, string subAddress, string screenTip, string textToDisplay);
    }

    internal sealed class Worksheet : IWorksheet, IWorksheetWindowInfo, IHyperlinks
    {
        internal readonly Workbook Book;
        internal readonly ISheet Sheet;

        internal Worksheet(Workbook book, ISheet sheet)
        {
            Book = book;
            Sheet = sheet;
        }

        internal int Index { get { return Book.Book.GetSheetIndex(Sheet); } }

        internal int LastRow { get { return Book.Book.SpreadsheetVersion.LastRowIndex; } }

        internal int LastColumn { get { return Book.Book.SpreadsheetVersion.LastColumnIndex; } }

        internal IRow Row(int row)
        {
            return Sheet.GetRow(row) ?? Sheet.CreateRow(row);
        }

        internal ICell Cell(int row, int column, bool create)
        {
            if (!create)
            {
                var r = Sheet.GetRow(row);
                return r == null ? null : r.GetCell(column);
            }
            var line = Row(row);
            return line.GetCell(column) ?? line.CreateCell(column);
        }

        /// <summary>Height of a row in points; hidden rows take no room.</summary>
        internal double RowPoints(int row)
        {
            var r = Sheet.GetRow(row);
            if (r == null) return Sheet.DefaultRowHeightInPoints;
            return r.ZeroHeight ? 0 : r.HeightInPoints;
        }

        /// <summary>Width of a column in points; hidden columns take no room.</summary>
        internal double ColumnPoints(int column)
        {
            return Sheet.IsColumnHidden(column) ? 0 : Sheet.GetColumnWidthInPixels(column) * 0.75;
        }

        public string Name
        {
            get { return Sheet.SheetName; }
            set { Book.Book.SetSheetName(Index, value); }
        }

        public SheetVisibility Visible
        {
            get
            {
                int i = Index;
                return Book.Book.IsSheetVeryHidden(i) ? SheetVisibility.VeryHidden : Book.Book.IsSheetHidden(i) ? SheetVisibility.Hidden : SheetVisibility.Visible;
            }
            set { Book.Book.SetSheetHidden(Index, (SheetState)(int)value); }
        }

        public IRange Cells { get { return new Range(this, 0, 0, LastRow, LastColumn); } }

        public IRange Range { get { return Cells; } }

        public IPageSetup PageSetup { get { return new PageSetup(Sheet); } }

        public IWorksheetWindowInfo WindowInfo { get { return this; } }

        public Shapes.IShapes Shapes { get { return new Shapes.ShapeCollection(this); } }

        public IHyperlinks Hyperlinks { get { return this; } }

        /// <summary>Makes this the active sheet and the only selected tab.</summary>
        public void Select()
        {
            int index = Index;
            for (int i = 0; i < Book.Book.NumberOfSheets; i++)
            {
                Book.Book.GetSheetAt(i).IsSelected = i == index;
            }
            Book.Book.SetActiveSheet(index);
        }

        public void Delete()
        {
            Book.Remove(this);
        }

        public double ColumnToPoints(int column)
        {
            double points = 0;
            for (int c = 0; c < column; c++) points += ColumnPoints(c);
            return points;
        }

        public double RowToPoints(int row)
        {
            double points = 0;
            for (int r = 0; r < row; r++) points += RowPoints(r);
            return points;
        }

        /// <summary>Writes the text into the range's first cell and links it to a web, mail or file address.</summary>
        public void Add(IRange range, string address, string subAddress, string screenTip, string textToDisplay)
        {
            // The screenTip argument is ignored in this stub, unlike SpreadsheetGear, which keeps
            // it as the hyperlink's screen tip.
            var target = (Range)range;
            var cell = Cell(target.Row1, target.Col1, true);
            cell.SetCellValue(textToDisplay ?? address);
            var type = address.Contains("://") ? HyperlinkType.Url : address.StartsWith("mailto:") ? HyperlinkType.Email : HyperlinkType.File;
            var link = Book.Book.GetCreationHelper().CreateHyperlink(type);
            link.Address = string.IsNullOrEmpty(subAddress) ? address : address + "#" + subAddress;
            cell.Hyperlink = link;
        }
    }
}
