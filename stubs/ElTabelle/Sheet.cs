// Stand-in for the grid component's spreadsheet control: holds rows of cells and offers the value, layout, selection, sort and event members the program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    public partial class Sheet : Control, ISupportInitialize
    {
        internal readonly List<Row> rowList = new List<Row>();
        internal readonly List<Column> columnList = new List<Column>();
        internal readonly GridEditor defaultEditor = new TextEditor();
        internal readonly List<Range> merges = new List<Range>();
        private readonly List<Range> selection = new List<Range>();
        private Position active = new Position(0, 0);
        private Position cellPosition = new Position(0, 0);
        private int updateCount;
        private bool redraw = true;
        private object dataSource;
        private bool writingBack;

        internal int DefaultRowHeight = 20;
        internal int DefaultColumnWidth = 64;
        internal int DefaultRowHeaderWidth = 40;

        public Sheet()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint
                | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Rows = new RowCollection(this);
            Columns = new ColumnCollection(this);
            Cells = new CellCollection(this);
            ColumnHeaders = new Headers(this, Headers.Kind.Column, 1, DefaultRowHeight);
            RowHeaders = new Headers(this, Headers.Kind.Row, 1, DefaultRowHeaderWidth);
            CornerHeaders = new Headers(this, Headers.Kind.Corner, 0, 0);
            ColumnFooters = new Headers(this, Headers.Kind.Footer, 0, 0);
            RowFooters = new Headers(this, Headers.Kind.Footer, 0, 0);
            CornerFooters = new Headers(this, Headers.Kind.Footer, 0, 0);
            GridLine = new GridLine();
            // The program's list editors colour rows from a pattern of two; none of them sets it.
            RowColorPattern = new Color[] { SystemColors.Window, Color.AliceBlue };
            InitializeView();
        }

        #region Structure

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public RowCollection Rows { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ColumnCollection Columns { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CellCollection Cells { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers ColumnHeaders { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers RowHeaders { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers CornerHeaders { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers ColumnFooters { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers RowFooters { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Headers CornerFooters { get; private set; }

        public Cell this[int column, int row] { get { return rowList[row].cells[column]; } }

        [DefaultValue(0)]
        public int MaxRows
        {
            get { return rowList.Count; }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException("value");
                while (rowList.Count < value) rowList.Add(NewRow());
                if (rowList.Count > value)
                {
                    rowList.RemoveRange(value, rowList.Count - value);
                    ClampPositions();
                }
                Relayout();
            }
        }

        [DefaultValue(0)]
        public int MaxColumns
        {
            get { return columnList.Count; }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException("value");
                while (columnList.Count < value)
                {
                    var col = new Column(this, columnList.Count);
                    columnList.Add(col);
                    foreach (Row r in rowList) r.cells.Add(new Cell(this, r, col.index, r.OwnEditor ?? defaultEditor));
                }
                if (columnList.Count > value)
                {
                    columnList.RemoveRange(value, columnList.Count - value);
                    foreach (Row r in rowList) r.cells.RemoveRange(value, r.cells.Count - value);
                    ClampPositions();
                }
                Relayout();
            }
        }

        private Row NewRow()
        {
            var r = new Row(this) { index = rowList.Count };
            foreach (Column c in columnList)
            {
                r.cells.Add(new Cell(this, r, c.index, c.OwnEditor ?? defaultEditor) { enabled = c.Enabled });
            }
            return r;
        }

        private void Renumber()
        {
            for (int i = 0; i < rowList.Count; i++) rowList[i].index = i;
        }

        private void ClampPositions()
        {
            selection.RemoveAll(s => s.TopRow >= MaxRows || s.LeftColumn >= MaxColumns);
            for (int i = 0; i < selection.Count; i++)
            {
                Range s = selection[i];
                selection[i] = new Range(s.LeftColumn, s.TopRow, Math.Min(s.RightColumn, MaxColumns - 1), Math.Min(s.BottomRow, MaxRows - 1));
            }
            active = new Position(Math.Max(0, Math.Min(active.Column, MaxColumns - 1)), Math.Max(0, Math.Min(active.Row, MaxRows - 1)));
            cellPosition = new Position(Math.Max(0, Math.Min(cellPosition.Column, MaxColumns - 1)), Math.Max(0, Math.Min(cellPosition.Row, MaxRows - 1)));
        }

        /// <summary>Removes count rows from index; the last argument is accepted for compatibility and not used.</summary>
        public void RemoveRow(int index, int count, bool shiftMerges)
        {
            EndEditing(true);
            rowList.RemoveRange(index, Math.Min(count, rowList.Count - index));
            Renumber();
            ClampPositions();
            Relayout();
        }

        #endregion

        #region Values

        internal bool IsValid(int column, int row) { return column >= 0 && row >= 0 && column < MaxColumns && row < MaxRows; }

        public object GetCellInfo(Position position, CellInfo info)
        {
            Cell c = this[position.Column, position.Row];
            switch (info)
            {
                case CellInfo.Value: return c.Value;
                case CellInfo.Text: return c.Text;
                default: return c.Editor;
            }
        }

        public void SetCellInfo(Position position, CellInfo info, object value)
        {
            Cell c = this[position.Column, position.Row];
            switch (info)
            {
                case CellInfo.Value: c.Value = value; break;
                case CellInfo.Text: c.Text = Convert.ToString(value); break;
                default: c.Editor = (GridEditor)value; break;
            }
        }

        /// <summary>Sets a cell value, raising ValueChanging (which may cancel or replace it) and ValueChanged when it changes.</summary>
        internal bool ChangeValue(Cell cell, object value)
        {
            value = cell.editor.Normalize(value);
            if (GridEditor.ValueEquals(cell.value, value) && (cell.value == null || value == null || cell.value.GetType() == value.GetType())) return true;
            var pos = cell.Position;
            var changing = new ValueChangingEventArgs(pos, value);
            OnValueChanging(changing);
            if (changing.Cancel) return false;
            cell.value = cell.editor.Normalize(changing.Value);
            WriteBack(cell);
            Repaint();
            OnValueChanged(new ValueChangedEventArgs(pos));
            return true;
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Cell ActiveCell { get { return IsValid(active.Column, active.Row) ? this[active.Column, active.Row] : null; } }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Position ActivePosition
        {
            // A sheet without rows has no active row (-1).
            get { return new Position(active.Column, MaxRows == 0 ? -1 : active.Row); }
            set { SetActivePosition(value.Column, value.Row); }
        }

        /// <summary>Moves the active cell, raising LeaveCell (cancellable) and EnteredCell; the selection becomes that cell.</summary>
        public bool SetActivePosition(int column, int row)
        {
            if (!IsValid(column, row)) return false;
            if (!MoveActive(column, row)) return false;
            SelectOnly(new Range(column, row, column, row));
            return true;
        }

        /// <summary>Cell that CellEditor, CellValue, CellText and CellEnabled work on.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Position CellPosition
        {
            get { return new Position(cellPosition.Column, cellPosition.Row); }
            set { cellPosition = new Position(value.Column, value.Row); }
        }

        private Cell CurrentCell { get { return this[cellPosition.Column, cellPosition.Row]; } }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GridEditor CellEditor { get { return CurrentCell.Editor; } set { CurrentCell.Editor = value; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object CellValue { get { return CurrentCell.Value; } set { CurrentCell.Value = value; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CellText { get { return CurrentCell.Text; } set { CurrentCell.Text = value; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool CellEnabled { get { return CurrentCell.Enabled; } set { CurrentCell.Enabled = value; } }

        /// <summary>Empties the values in range (the whole sheet for RangeStyle.All).</summary>
        public void Clear(Range range, DataTransferMode mode)
        {
            EndEditing(false);
            Range r = range.Style == RangeStyle.All ? new Range(0, 0, MaxColumns - 1, MaxRows - 1) : range;
            for (int row = r.TopRow; row <= r.BottomRow && row < MaxRows; row++)
                for (int col = r.LeftColumn; col <= r.RightColumn && col < MaxColumns; col++)
                    this[col, row].value = null;
            Repaint();
        }

        #endregion

        #region Settings

        [DefaultValue(true)]
        public bool Redraw
        {
            get { return redraw; }
            set { redraw = value; if (value) Relayout(); }
        }

        [DefaultValue(true)]
        public bool AutoCalculate { get; set; } = true;

        /// <summary>When false the inline editors are not shown; cells are changed from code only.</summary>
        [DefaultValue(true)]
        public bool TransformEditor { get; set; } = true;

        [DefaultValue(false)]
        public bool AllowClipboard { get; set; }

        [DefaultValue(DataTransferMode.All)]
        public DataTransferMode ClipMode { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GridLine GridLine { get; private set; }

        /// <summary>Back colours that alternate over the rows (two by default); empty for none.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color[] RowColorPattern { get; set; }

        [DefaultValue(AlternateColor.Default)]
        public AlternateColor AlternateColor { get; set; }

        [DefaultValue(ViewMode.Design)]
        public ViewMode ViewMode { get; set; }

        /// <summary>When set, Print scales the sheet down to fit the page width.</summary>
        [DefaultValue(false)]
        public bool PrintAutoFit { get; set; }

        public void BeginUpdate() { updateCount++; }

        public void EndUpdate()
        {
            if (updateCount > 0) updateCount--;
            if (updateCount == 0) Relayout();
        }

        void ISupportInitialize.BeginInit() { BeginUpdate(); }
        void ISupportInitialize.EndInit() { EndUpdate(); }

        #endregion

        #region Merges and borders

        public void Merge(Range range)
        {
            merges.RemoveAll(m => m.Intersects(range));
            merges.Add(new Range(range.LeftColumn, range.TopRow, range.RightColumn, range.BottomRow));
            Repaint();
        }

        internal Range MergeAt(int column, int row)
        {
            foreach (Range m in merges) if (m.Contains(column, row)) return m;
            return null;
        }

        /// <summary>Draws borderLine on the chosen edges of range (outline and/or inner lines).</summary>
        public void SetBorder(Range range, BorderLine borderLine, Borders borders)
        {
            BorderLine line = borderLine == null || borderLine.Style == BorderLineStyle.None ? null : borderLine;
            for (int row = range.TopRow; row <= range.BottomRow && row < MaxRows; row++)
            {
                for (int col = range.LeftColumn; col <= range.RightColumn && col < MaxColumns; col++)
                {
                    Cell c = this[col, row];
                    if (col == range.LeftColumn ? (borders & Borders.Left) != 0 : (borders & Borders.InsideVertical) != 0) c.left = line;
                    if (col == range.RightColumn ? (borders & Borders.Right) != 0 : (borders & Borders.InsideVertical) != 0) c.right = line;
                    if (row == range.TopRow ? (borders & Borders.Top) != 0 : (borders & Borders.InsideHorizontal) != 0) c.top = line;
                    if (row == range.BottomRow ? (borders & Borders.Bottom) != 0 : (borders & Borders.InsideHorizontal) != 0) c.bottom = line;
                }
            }
            Repaint();
        }

        #endregion

        #region Selection

        /// <summary>Selected blocks; Row and Column widen each block to whole rows or columns.</summary>
        public Range[] GetBlocks(BlocksType type)
        {
            var blocks = selection.Count > 0 ? selection : (IsValid(active.Column, active.Row) ? new List<Range> { new Range(active.Column, active.Row, active.Column, active.Row) } : new List<Range>());
            switch (type)
            {
                case BlocksType.Row: return blocks.Select(b => new Range(0, b.TopRow, MaxColumns - 1, b.BottomRow, RangeStyle.Row)).ToArray();
                case BlocksType.Column: return blocks.Select(b => new Range(b.LeftColumn, 0, b.RightColumn, MaxRows - 1, RangeStyle.Column)).ToArray();
                default: return blocks.Select(b => new Range(b.LeftColumn, b.TopRow, b.RightColumn, b.BottomRow, b.Style)).ToArray();
            }
        }

        /// <summary>Replaces the selection with range and makes its first cell active.</summary>
        public void UIReSelection(Range range)
        {
            if (MaxRows == 0 || MaxColumns == 0) return;
            int top = Math.Max(0, Math.Min(range.TopRow, MaxRows - 1));
            int left = Math.Max(0, Math.Min(range.LeftColumn, MaxColumns - 1));
            if (!MoveActive(left, top)) return;
            SelectOnly(new Range(left, top, Math.Min(range.RightColumn, MaxColumns - 1), Math.Min(range.BottomRow, MaxRows - 1), range.Style));
        }

        internal void SelectOnly(Range range)
        {
            selection.Clear();
            selection.Add(range);
            ScrollIntoView(active.Column, active.Row);
            Repaint();
            OnSelectionSizeChanged(new SelectionSizeChangedEventArgs(range));
        }

        internal void AddSelection(Range range)
        {
            selection.Add(range);
            Repaint();
            OnSelectionSizeChanged(new SelectionSizeChangedEventArgs(range));
        }

        internal void ReplaceLastSelection(Range range)
        {
            if (selection.Count == 0) selection.Add(range); else selection[selection.Count - 1] = range;
            Repaint();
            OnSelectionSizeChanged(new SelectionSizeChangedEventArgs(range));
        }

        internal bool IsSelected(int column, int row)
        {
            foreach (Range r in selection) if (r.Contains(column, row)) return true;
            return false;
        }

        /// <summary>Moves the active cell without touching the selection; false when LeaveCell cancels.</summary>
        internal bool MoveActive(int column, int row)
        {
            if (active.Column == column && active.Row == row && IsValid(column, row)) return true;
            if (!EndEditing(true)) return false;
            if (IsValid(active.Column, active.Row))
            {
                var leave = new LeaveCellEventArgs();
                OnLeaveCell(leave);
                if (leave.Cancel) return false;
            }
            active = new Position(column, row);
            ScrollIntoView(column, row);
            Repaint();
            OnEnteredCell(EventArgs.Empty);
            return true;
        }

        #endregion

        #region Sort, clipboard, key actions

        /// <summary>Reorders whole rows (cells, tags and row headers) by the given keys; the sort is stable.</summary>
        public void Sort(SortItem[] items)
        {
            EndEditing(true);
            var keys = items.Where(i => i.SortOrder != SortOrder.None && i.Index >= 0 && i.Index < MaxColumns).ToList();
            if (keys.Count == 0 || rowList.Count < 2) return;
            Comparison<Row> compare = (a, b) =>
            {
                foreach (SortItem k in keys)
                {
                    object x = a.cells[k.Index].value, y = b.cells[k.Index].value;
                    int result = k.Comparer != null ? k.Comparer.Compare(x, y) : DefaultCompare(x, y, k.IgnoreCase);
                    if (result != 0) return k.SortOrder == SortOrder.Descending ? -result : result;
                }
                return 0;
            };
            var sorted = rowList.Select((r, i) => new { r, i }).ToList();
            sorted.Sort((a, b) => { int c = compare(a.r, b.r); return c != 0 ? c : a.i.CompareTo(b.i); });
            rowList.Clear();
            rowList.AddRange(sorted.Select(s => s.r));
            Renumber();
            Repaint();
        }

        private static int DefaultCompare(object x, object y, bool ignoreCase)
        {
            if (x == null || x is DBNull) return y == null || y is DBNull ? 0 : 1;
            if (y == null || y is DBNull) return -1;
            decimal dx, dy;
            if (GridEditor.IsNumeric(x) && GridEditor.IsNumeric(y) && NumberFormat.TryDecimal(x, out dx) && NumberFormat.TryDecimal(y, out dy)) return dx.CompareTo(dy);
            if (x.GetType() == y.GetType() && x is IComparable && !(x is string)) return ((IComparable)x).CompareTo(y);
            return string.Compare(x.ToString(), y.ToString(), ignoreCase);
        }

        /// <summary>Copies the selected cells' texts, tab separated, to the clipboard.</summary>
        public void UICopy()
        {
            if (!AllowClipboard) return;
            Range[] blocks = GetBlocks(BlocksType.Block);
            if (blocks.Length == 0) return;
            Range b = blocks[0];
            var sb = new StringBuilder();
            for (int row = b.TopRow; row <= b.BottomRow && row < MaxRows; row++)
            {
                if (rowList[row].hidden) continue;
                var line = new List<string>();
                for (int col = b.LeftColumn; col <= b.RightColumn && col < MaxColumns; col++)
                {
                    if (columnList[col].hidden) continue;
                    Cell c = this[col, row];
                    line.Add(c.Text);
                }
                sb.Append(string.Join("\t", line)).Append("\r\n");
            }
            Clipboard.SetText(sb.ToString());
        }

        /// <summary>Runs a keyboard action from code.</summary>
        public void KeyAction(KeyAction action)
        {
            switch (action)
            {
                case ElTabelle.KeyAction.Delete:
                    EndEditing(true);
                    foreach (Range b in GetBlocks(BlocksType.Block))
                        for (int row = b.TopRow; row <= b.BottomRow; row++)
                            for (int col = b.LeftColumn; col <= b.RightColumn; col++)
                                if (IsValid(col, row) && this[col, row].enabled && this[col, row].editor.Kind != EditKind.None) ChangeValue(this[col, row], null);
                    break;
                case ElTabelle.KeyAction.Bottom:
                    if (MaxRows > 0) SetActivePosition(active.Column, MaxRows - 1);
                    break;
                default:
                    EndEditing(true);
                    break;
            }
        }

        #endregion

        #region Autofit

        // Text is measured without a window, so a sheet whose form was closed still fits its cells.
        private readonly Bitmap measuring = new Bitmap(1, 1);

        public void AutofitColumnWidth()
        {
            for (int col = 0; col < MaxColumns; col++) AutofitColumnWidth(col);
        }

        public void AutofitColumnWidth(int col)
        {
            using (Graphics g = Graphics.FromImage(measuring))
            {
                int w = 0;
                for (int band = 0; band < ColumnHeaders.MaxRows; band++)
                {
                    if (ColumnHeaders.merges.Any(m => m.Contains(col, band) && m.LeftColumn != m.RightColumn)) continue;
                    w = Math.Max(w, Measure(g, ColumnHeaders[col, band].Caption, ColumnHeaders.Font).Width);
                }
                foreach (Row r in rowList)
                {
                    if (r.hidden) continue;
                    Range m = MergeAt(col, r.index);
                    if (m != null && m.LeftColumn != m.RightColumn) continue;
                    Cell c = r.cells[col];
                    w = Math.Max(w, Measure(g, c.Text, c.Font).Width + ContentExtra(c.editor));
                    var label = c.editor as LabelEditor;
                    if (label != null && label.Image != null) w = Math.Max(w, label.Image.Width);
                }
                columnList[col].Width = Math.Max(w + 8, 16);
            }
        }

        public void AutofitRowHeight()
        {
            for (int row = 0; row < rowList.Count; row++) AutofitRowHeight(row);
        }

        public void AutofitRowHeight(int row)
        {
            using (Graphics g = Graphics.FromImage(measuring))
            {
                Row r = rowList[row];
                int h = DefaultRowHeight;
                foreach (Cell c in r.cells)
                {
                    if (columnList[c.column].hidden) continue;
                    string t = c.Text;
                    if (t.IndexOf('\n') >= 0) h = Math.Max(h, Measure(g, t, c.Font).Height + 6);
                    var label = c.editor as LabelEditor;
                    if (label != null && label.Image != null && MergeAt(c.column, r.index) == null) h = Math.Max(h, label.Image.Height + 4);
                }
                r.Height = h;
            }
        }

        private static Size Measure(Graphics g, string text, Font font)
        {
            if (string.IsNullOrEmpty(text)) return Size.Empty;
            return Size.Ceiling(g.MeasureString(text, font));
        }

        private static int ContentExtra(GridEditor editor)
        {
            switch (editor.Kind)
            {
                case EditKind.Check: return 18;
                case EditKind.List: return 18;
                case EditKind.Button: return 12;
                default: return 0;
            }
        }

        #endregion

        #region Data binding

        /// <summary>
        /// Shows a list (IList or IListSource): one row per item, each column with a DataField
        /// showing that property. Edits are written back to the item.
        /// </summary>
        [Browsable(false), DefaultValue(null)]
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                var old = dataSource as IBindingList;
                if (old != null) old.ListChanged -= OnListChanged;
                dataSource = value;
                var list = BoundList;
                if (list is IBindingList) ((IBindingList)list).ListChanged += OnListChanged;
                Rebind();
            }
        }

        private IList BoundList
        {
            get { return dataSource is IListSource ? ((IListSource)dataSource).GetList() : dataSource as IList; }
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (!writingBack) Rebind();
        }

        private void Rebind()
        {
            EndEditing(false);
            IList list = BoundList;
            if (list == null) return;
            BeginUpdate();
            try
            {
                MaxRows = list.Count;
                for (int i = 0; i < list.Count; i++)
                {
                    Row r = rowList[i];
                    r.boundItem = list[i];
                    PropertyDescriptorCollection props = TypeDescriptor.GetProperties(r.boundItem);
                    foreach (Column c in columnList)
                    {
                        if (string.IsNullOrEmpty(c.DataField)) continue;
                        PropertyDescriptor pd = props.Find(c.DataField, true);
                        if (pd != null) r.cells[c.index].value = r.cells[c.index].editor.Normalize(pd.GetValue(r.boundItem));
                    }
                }
            }
            finally { EndUpdate(); }
        }

        private void WriteBack(Cell cell)
        {
            string field = columnList[cell.column].DataField;
            object item = cell.row.boundItem;
            if (item == null || string.IsNullOrEmpty(field)) return;
            PropertyDescriptor pd = TypeDescriptor.GetProperties(item).Find(field, true);
            if (pd == null || pd.IsReadOnly) return;
            Type t = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
            object v = cell.value;
            if (v != null && !t.IsInstanceOfType(v))
                v = t.IsEnum ? Enum.ToObject(t, Convert.ToInt64(v)) : Convert.ChangeType(v, t, System.Globalization.CultureInfo.CurrentCulture);
            writingBack = true;
            try { pd.SetValue(item, v); }
            finally { writingBack = false; }
        }

        #endregion

        #region Events

        public event CellNotifyEventHandler CellCheckedChanged;
        public event CellNotifyEventHandler CellSelectedIndexChanged;
        public event CellNotifyEventHandler CellDropOpen;
        public event CellNotifyEventHandler CellNotifyClick;
        public event ValueChangingEventHandler ValueChanging;
        public event ValueChangedEventHandler ValueChanged;
        public event ClickEventHandler CellClick;
        public event ClickEventHandler CellDoubleClick;
        public event EventHandler EnteredCell;
        public event LeaveCellEventHandler LeaveCell;
        public event LeaveEditEventHandler LeaveEdit;
        public event SelectionSizeChangedEventHandler SelectionSizeChanged;
        public event BlockSelectedEventHandler BlockSelected;
        public event ResizedEventHandler ColumnHeadersRowHeightChanged;
        public event ResizedEventHandler ColumnWidthChanged;
        public event ResizedEventHandler RowHeadersColumnWidthChanged;
        public event ResizedEventHandler RowHeightChanged;

        /// <summary>Raises the event named by e.Name.</summary>
        protected virtual void OnCellNotify(CellNotifyEventArgs e)
        {
            switch (e.Name)
            {
                case CellNotifyEvents.EditorDropDown: CellDropOpen?.Invoke(this, e); break;
                case CellNotifyEvents.CheckedChanged: CellCheckedChanged?.Invoke(this, e); break;
                case CellNotifyEvents.SelectedIndexChanged: CellSelectedIndexChanged?.Invoke(this, e); break;
                default: CellNotifyClick?.Invoke(this, e); break;
            }
        }

        internal void Notify(CellNotifyEvents name, EventArgs cellEvent)
        {
            OnCellNotify(new CellNotifyEventArgs(ActivePosition, name, cellEvent));
        }

        protected virtual void OnValueChanging(ValueChangingEventArgs e) { ValueChanging?.Invoke(this, e); }
        protected virtual void OnValueChanged(ValueChangedEventArgs e) { ValueChanged?.Invoke(this, e); }
        protected virtual void OnCellClick(ClickEventArgs e) { CellClick?.Invoke(this, e); }
        protected virtual void OnCellDoubleClick(ClickEventArgs e) { CellDoubleClick?.Invoke(this, e); }
        protected virtual void OnEnteredCell(EventArgs e) { EnteredCell?.Invoke(this, e); }
        protected virtual void OnLeaveCell(LeaveCellEventArgs e) { LeaveCell?.Invoke(this, e); }
        protected virtual void OnLeaveEdit(LeaveEditEventArgs e) { LeaveEdit?.Invoke(this, e); }
        protected virtual void OnSelectionSizeChanged(SelectionSizeChangedEventArgs e) { SelectionSizeChanged?.Invoke(this, e); }
        protected virtual void OnBlockSelected(BlockSelectedEventArgs e) { BlockSelected?.Invoke(this, e); }

        internal enum ResizeKind { ColumnWidth, RowHeight, ColumnHeaderHeight, RowHeaderWidth }

        internal void RaiseResized(ResizeKind kind, int index, int size)
        {
            var e = new ResizedEventArgs(new SpanSize(index, 1, size));
            switch (kind)
            {
                case ResizeKind.ColumnWidth: ColumnWidthChanged?.Invoke(this, e); break;
                case ResizeKind.RowHeight: RowHeightChanged?.Invoke(this, e); break;
                case ResizeKind.ColumnHeaderHeight: ColumnHeadersRowHeightChanged?.Invoke(this, e); break;
                default: RowHeadersColumnWidthChanged?.Invoke(this, e); break;
            }
        }

        #endregion

        #region Save and load

        /// <summary>Layout and contents of the sheet as a SheetData value.</summary>
        [Browsable(false)]
        public SheetData Data
        {
            get { return new SheetData(SheetSerializer.Write(this)); }
            set { if (value != null && !string.IsNullOrEmpty(value.Xml)) SheetSerializer.Read(this, value.Xml); }
        }

        public void Save(Stream stream)
        {
            byte[] bytes = new UTF8Encoding(false).GetBytes(SheetSerializer.Write(this));
            stream.Write(bytes, 0, bytes.Length);
        }

        public void Load(Stream stream)
        {
            using (var reader = new StreamReader(stream, Encoding.UTF8, true, 4096, true)) SheetSerializer.Read(this, reader.ReadToEnd());
        }

        public void Load(string path) { SheetSerializer.Read(this, File.ReadAllText(path)); }

        internal void ResetContents()
        {
            EndEditing(false);
            rowList.Clear();
            columnList.Clear();
            merges.Clear();
            selection.Clear();
            ColumnHeaders.merges.Clear();
            RowHeaders.merges.Clear();
            CornerHeaders.merges.Clear();
            CornerHeaders.ClearCaptions();
            active = new Position(0, 0);
            cellPosition = new Position(0, 0);
        }

        #endregion
    }
}
