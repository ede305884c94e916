// Stand-in for the grid component's data model: cells held in rows, column and row descriptors, and the header areas.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>One cell. Row and column settings are written into their cells, so the last setting made wins.</summary>
    public class Cell
    {
        internal readonly Sheet sheet;
        internal readonly Row row;
        internal readonly int column;
        internal object value;
        internal GridEditor editor;
        internal bool enabled = true;
        internal bool canActivate = true;
        internal Color backColor = Color.Empty;
        internal Color foreColor = Color.Empty;
        internal Color disabledForeColor = Color.Empty;
        internal Font font;
        internal AlignHorizontal alignHorizontal;
        internal BorderLine left, top, right, bottom;

        internal Cell(Sheet sheet, Row row, int column, GridEditor editor)
        {
            this.sheet = sheet; this.row = row; this.column = column; this.editor = editor;
        }

        internal Position Position { get { return new Position(column, row.index); } }

        public object Value
        {
            get { return value; }
            set { sheet.ChangeValue(this, value); }
        }

        public string Text
        {
            get { return editor.FormatValue(value); }
            set
            {
                object v;
                if (editor.TryParse(value, out v)) sheet.ChangeValue(this, v);
            }
        }

        /// <summary>A copy of the cell's editor; assign it back to change the cell.</summary>
        public GridEditor Editor
        {
            get { return editor.Clone(); }
            set
            {
                sheet.CancelEditing(this);
                editor = value ?? sheet.defaultEditor;
                this.value = editor.Normalize(this.value);
                sheet.Repaint();
            }
        }

        public bool Enabled { get { return enabled; } set { enabled = value; sheet.Repaint(); } }
        public bool CanActivate { get { return canActivate; } set { canActivate = value; } }
        public Color BackColor { get { return backColor; } set { backColor = value; sheet.Repaint(); } }
        public Color DisabledForeColor { get { return disabledForeColor; } set { disabledForeColor = value; sheet.Repaint(); } }
        public Font Font { get { return font ?? sheet.Font; } set { font = value; sheet.Repaint(); } }
        public AlignHorizontal AlignHorizontal { get { return alignHorizontal; } set { alignHorizontal = value; sheet.Repaint(); } }
        public object Tag { get; set; }

        public void SetBorder(BorderLine borderLine, Borders borders)
        {
            sheet.SetBorder(new Range(column, row.index, column, row.index), borderLine, borders);
        }
    }

    public enum WordWrapMode { Wrap, NoWrap }

    /// <summary>A caption cell of a header area.</summary>
    public class HeaderCell
    {
        private readonly Sheet sheet;
        private string caption;
        private WordWrapMode wordWrap;
        internal HeaderCell(Sheet sheet) { this.sheet = sheet; }
        public string Caption { get { return caption ?? string.Empty; } set { caption = value; sheet.Repaint(); } }
        public WordWrapMode WordWrap { get { return wordWrap; } set { wordWrap = value; sheet.Repaint(); } }
    }

    /// <summary>A row: its cells, its row-header captions and row-wide settings.</summary>
    public class Row
    {
        internal readonly Sheet sheet;
        internal readonly List<Cell> cells = new List<Cell>();
        internal readonly List<HeaderCell> headers = new List<HeaderCell>();
        internal int index;
        internal int height;
        internal bool hidden;
        internal object boundItem;
        private GridEditor editor;
        private bool enabled = true;
        private Color backColor = Color.Empty, foreColor = Color.Empty;

        internal Row(Sheet sheet) { this.sheet = sheet; height = sheet.DefaultRowHeight; }

        internal GridEditor OwnEditor { get { return editor; } }

        public int Index { get { return index; } }
        public object Tag { get; set; }
        public bool Hidden { get { return hidden; } set { hidden = value; sheet.Relayout(); } }

        public int Height
        {
            get { return height; }
            set
            {
                if (height == value) return;
                height = Math.Max(value, 0);
                sheet.Relayout();
                sheet.RaiseResized(Sheet.ResizeKind.RowHeight, index, height);
            }
        }

        public GridEditor Editor
        {
            get { return (editor ?? sheet.defaultEditor).Clone(); }
            set
            {
                sheet.EndEditing(false);
                editor = value;
                foreach (Cell c in cells) { c.editor = value ?? sheet.Columns[c.column].OwnEditor ?? sheet.defaultEditor; c.value = c.editor.Normalize(c.value); }
                sheet.Repaint();
            }
        }

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; foreach (Cell c in cells) c.enabled = value; sheet.Repaint(); }
        }

        public Color BackColor
        {
            get { return backColor; }
            set { backColor = value; foreach (Cell c in cells) c.backColor = value; sheet.Repaint(); }
        }

        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; foreach (Cell c in cells) c.foreColor = value; sheet.Repaint(); }
        }

        public void SetBorder(BorderLine borderLine, Borders borders)
        {
            if (sheet.MaxColumns > 0) sheet.SetBorder(new Range(0, index, sheet.MaxColumns - 1, index), borderLine, borders);
        }
    }

    /// <summary>A column: its column-header captions and column-wide settings.</summary>
    public class Column
    {
        internal readonly Sheet sheet;
        internal readonly List<HeaderCell> headers = new List<HeaderCell>();
        internal int index;
        internal int width;
        internal bool hidden;
        private GridEditor editor;
        private bool enabled = true;

        internal Column(Sheet sheet, int index) { this.sheet = sheet; this.index = index; width = sheet.DefaultColumnWidth; }

        internal GridEditor OwnEditor { get { return editor; } }

        public int Index { get { return index; } }
        public object Tag { get; set; }
        /// <summary>Property of the bound list's items shown in this column.</summary>
        public string DataField { get; set; }
        public bool Hidden { get { return hidden; } set { hidden = value; sheet.Relayout(); } }

        public int Width
        {
            get { return width; }
            set
            {
                if (width == value) return;
                width = Math.Max(value, 0);
                sheet.Relayout();
                sheet.RaiseResized(Sheet.ResizeKind.ColumnWidth, index, width);
            }
        }

        public GridEditor Editor
        {
            get { return (editor ?? sheet.defaultEditor).Clone(); }
            set
            {
                sheet.EndEditing(false);
                editor = value;
                foreach (Row r in sheet.rowList) { Cell c = r.cells[index]; c.editor = value ?? r.OwnEditor ?? sheet.defaultEditor; c.value = c.editor.Normalize(c.value); }
                sheet.Repaint();
            }
        }

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; foreach (Row r in sheet.rowList) r.cells[index].enabled = value; sheet.Repaint(); }
        }
    }

    public class RowCollection : IEnumerable
    {
        private readonly Sheet sheet;
        internal RowCollection(Sheet sheet) { this.sheet = sheet; }
        public Row this[int index] { get { return sheet.rowList[index]; } }
        public int Count { get { return sheet.rowList.Count; } }

        public void SetAllRowsHeight(int height)
        {
            sheet.DefaultRowHeight = height;
            foreach (Row r in sheet.rowList) r.height = height;
            sheet.Relayout();
        }

        public IEnumerator GetEnumerator() { return sheet.rowList.GetEnumerator(); }
    }

    public class ColumnCollection : IEnumerable
    {
        private readonly Sheet sheet;
        internal ColumnCollection(Sheet sheet) { this.sheet = sheet; }
        public Column this[int index] { get { return sheet.columnList[index]; } }
        public int Count { get { return sheet.columnList.Count; } }
        public IEnumerator GetEnumerator() { return sheet.columnList.GetEnumerator(); }
    }

    public class CellCollection
    {
        private readonly Sheet sheet;
        internal CellCollection(Sheet sheet) { this.sheet = sheet; }
        public Cell this[int column, int row] { get { return sheet[column, row]; } }
    }

    /// <summary>
    /// A header or footer area. Column headers have MaxRows bands over the sheet's columns,
    /// row headers MaxColumns bands over its rows; the corner sits where both meet.
    /// A count of 0 hides the area.
    /// </summary>
    public class Headers
    {
        internal enum Kind { Column, Row, Corner, Footer }

        private readonly Sheet sheet;
        internal readonly Kind kind;
        internal readonly List<Range> merges = new List<Range>();
        private readonly Dictionary<long, HeaderCell> corner = new Dictionary<long, HeaderCell>();
        internal readonly List<int> bandSizes = new List<int>();
        private Font font;

        internal Headers(Sheet sheet, Kind kind, int bands, int bandSize)
        {
            this.sheet = sheet; this.kind = kind;
            for (int i = 0; i < bands; i++) bandSizes.Add(bandSize);
        }

        public event ClickEventHandler HeaderClick;

        internal void OnHeaderClick(ClickEventArgs e)
        {
            HeaderClick?.Invoke(sheet, e);
        }

        public Font Font { get { return font ?? sheet.Font; } set { font = value; sheet.Repaint(); } }

        internal int Bands
        {
            get { return kind == Kind.Corner ? 0 : bandSizes.Count; }
            set
            {
                while (bandSizes.Count < value) bandSizes.Add(kind == Kind.Row ? sheet.DefaultRowHeaderWidth : sheet.DefaultRowHeight);
                if (bandSizes.Count > value) bandSizes.RemoveRange(value, bandSizes.Count - value);
                sheet.Relayout();
            }
        }

        internal void ClearCaptions() { corner.Clear(); }

        internal int Extent { get { int s = 0; foreach (int b in bandSizes) s += b; return s; } }

        public int MaxRows
        {
            get { return kind == Kind.Column ? bandSizes.Count : kind == Kind.Row ? sheet.MaxRows : kind == Kind.Corner ? sheet.ColumnHeaders.MaxRows : 0; }
        }

        public int MaxColumns
        {
            get { return kind == Kind.Column ? sheet.MaxColumns : kind == Kind.Row ? bandSizes.Count : kind == Kind.Corner ? sheet.RowHeaders.MaxColumns : 0; }
        }

        public HeaderCell this[int column, int row]
        {
            get
            {
                if (column < 0 || row < 0 || column >= MaxColumns || row >= MaxRows) throw new ArgumentOutOfRangeException();
                List<HeaderCell> list;
                int band;
                if (kind == Kind.Column) { list = sheet.columnList[column].headers; band = row; }
                else if (kind == Kind.Row) { list = sheet.rowList[row].headers; band = column; }
                else
                {
                    long key = ((long)column << 32) | (uint)row;
                    HeaderCell h;
                    if (!corner.TryGetValue(key, out h)) corner[key] = h = new HeaderCell(sheet);
                    return h;
                }
                while (list.Count <= band) list.Add(new HeaderCell(sheet));
                return list[band];
            }
        }

        /// <summary>Caption cell of a single-band header: column index for column headers, row index for row headers.</summary>
        public HeaderCell this[int index] { get { return kind == Kind.Row ? this[0, index] : this[index, 0]; } }

        public void Merge(Range range)
        {
            UnMerge(range);
            merges.Add(new Range(range.LeftColumn, range.TopRow, range.RightColumn, range.BottomRow));
            sheet.Repaint();
        }

        public void UnMerge(Range range)
        {
            merges.RemoveAll(m => m.Intersects(range));
            sheet.Repaint();
        }

        public Range[] GetMergeBlocks() { return merges.ToArray(); }
    }
}
