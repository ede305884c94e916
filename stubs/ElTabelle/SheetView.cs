// Stand-in for the grid component's view: painting of headers, cells and grid lines, scrolling, mouse and keyboard handling and the inline text box / combo box editors.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    public partial class Sheet
    {
        private VScrollBar vScroll;
        private HScrollBar hScroll;
        private TextBox editBox;
        private ComboBox editCombo;
        private bool editing;
        private int topRow, leftColumn;
        private Position anchor = new Position(0, 0);
        private bool selecting;
        private int resizingColumn = -1;
        private int resizeStartX, resizeStartWidth;

        private void InitializeView()
        {
            vScroll = new VScrollBar { Dock = DockStyle.Right, Visible = false, TabStop = false };
            hScroll = new HScrollBar { Dock = DockStyle.Bottom, Visible = false, TabStop = false };
            vScroll.ValueChanged += (s, e) => { topRow = vScroll.Value; EndEditing(true); Invalidate(); };
            hScroll.ValueChanged += (s, e) => { leftColumn = hScroll.Value; EndEditing(true); Invalidate(); };
            editBox = new TextBox { Visible = false, BorderStyle = BorderStyle.None };
            editBox.KeyDown += EditBoxKeyDown;
            editCombo = new ComboBox { Visible = false, DropDownStyle = ComboBoxStyle.DropDownList };
            editCombo.SelectionChangeCommitted += EditComboCommitted;
            editCombo.KeyDown += EditBoxKeyDown;
            Controls.Add(vScroll);
            Controls.Add(hScroll);
            Controls.Add(editBox);
            Controls.Add(editCombo);
        }

        #region Geometry

        internal void Repaint()
        {
            if (updateCount == 0 && redraw && IsHandleCreated) Invalidate();
        }

        /// <summary>Recomputes the scroll bars after a size change and repaints.</summary>
        internal void Relayout()
        {
            if (updateCount > 0 || !redraw) return;
            if (vScroll == null) return;
            vScroll.Maximum = Math.Max(0, MaxRows - 1);
            vScroll.LargeChange = Math.Max(1, VisibleRowCount());
            vScroll.Visible = MaxRows > 0 && TotalHeight() > ClientSize.Height;
            hScroll.Maximum = Math.Max(0, MaxColumns - 1);
            hScroll.LargeChange = Math.Max(1, VisibleColumnCount());
            hScroll.Visible = MaxColumns > 0 && TotalWidth() > ClientSize.Width;
            if (!vScroll.Visible) topRow = 0;
            if (!hScroll.Visible) leftColumn = 0;
            topRow = Math.Min(topRow, Math.Max(0, MaxRows - 1));
            leftColumn = Math.Min(leftColumn, Math.Max(0, MaxColumns - 1));
            if (editing) PlaceEditor();
            Repaint();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Relayout();
        }

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Relayout();
        }

        private int HeaderHeight { get { return ColumnHeaders.Extent; } }
        private int HeaderWidth { get { return RowHeaders.Extent; } }

        private int TotalHeight()
        {
            int h = HeaderHeight;
            foreach (Row r in rowList) if (!r.hidden) h += r.height;
            return h;
        }

        private int TotalWidth()
        {
            int w = HeaderWidth;
            foreach (Column c in columnList) if (!c.hidden) w += c.width;
            return w;
        }

        private Rectangle DataArea
        {
            get
            {
                int w = ClientSize.Width - (vScroll.Visible ? vScroll.Width : 0);
                int h = ClientSize.Height - (hScroll.Visible ? hScroll.Height : 0);
                return new Rectangle(HeaderWidth, HeaderHeight, Math.Max(0, w - HeaderWidth), Math.Max(0, h - HeaderHeight));
            }
        }

        private int VisibleRowCount()
        {
            int n = 0, y = HeaderHeight;
            for (int i = topRow; i < MaxRows && y < ClientSize.Height; i++) if (!rowList[i].hidden) { y += rowList[i].height; n++; }
            return n;
        }

        private int VisibleColumnCount()
        {
            int n = 0, x = HeaderWidth;
            for (int i = leftColumn; i < MaxColumns && x < ClientSize.Width; i++) if (!columnList[i].hidden) { x += columnList[i].width; n++; }
            return n;
        }

        /// <summary>Left edge of a column on screen (it may be off screen).</summary>
        private int ColumnX(int column)
        {
            int x = HeaderWidth;
            if (column >= leftColumn) { for (int i = leftColumn; i < column; i++) if (!columnList[i].hidden) x += columnList[i].width; }
            else { for (int i = column; i < leftColumn; i++) if (!columnList[i].hidden) x -= columnList[i].width; }
            return x;
        }

        private int RowY(int row)
        {
            int y = HeaderHeight;
            if (row >= topRow) { for (int i = topRow; i < row; i++) if (!rowList[i].hidden) y += rowList[i].height; }
            else { for (int i = row; i < topRow; i++) if (!rowList[i].hidden) y -= rowList[i].height; }
            return y;
        }

        /// <summary>Screen rectangle of a cell, or of the whole merged block it belongs to.</summary>
        private Rectangle CellBounds(int column, int row)
        {
            Range m = MergeAt(column, row) ?? new Range(column, row, column, row);
            int x = ColumnX(m.LeftColumn), y = RowY(m.TopRow), w = 0, h = 0;
            for (int c = m.LeftColumn; c <= m.RightColumn; c++) if (!columnList[c].hidden) w += columnList[c].width;
            for (int r = m.TopRow; r <= m.BottomRow; r++) if (!rowList[r].hidden) h += rowList[r].height;
            return new Rectangle(x, y, w, h);
        }

        private void ScrollIntoView(int column, int row)
        {
            if (!IsValid(column, row) || vScroll == null) return;
            if (row < topRow) topRow = row;
            else
            {
                while (topRow < row && RowY(row) + rowList[row].height > DataArea.Bottom) topRow++;
            }
            if (column < leftColumn) leftColumn = column;
            else
            {
                while (leftColumn < column && ColumnX(column) + columnList[column].width > DataArea.Right) leftColumn++;
            }
            if (vScroll.Visible && vScroll.Value != topRow) vScroll.Value = Math.Min(topRow, vScroll.Maximum);
            if (hScroll.Visible && hScroll.Value != leftColumn) hScroll.Value = Math.Min(leftColumn, hScroll.Maximum);
        }

        /// <summary>Area under a point; range is set to the cell, header line or corner hit.</summary>
        public SheetArea HitTest(Point point, ref Range range)
        {
            int col = -1, row = -1;
            if (point.X >= HeaderWidth)
            {
                int x = HeaderWidth;
                for (int i = leftColumn; i < MaxColumns; i++)
                {
                    if (columnList[i].hidden) continue;
                    if (point.X < x + columnList[i].width) { col = i; break; }
                    x += columnList[i].width;
                }
            }
            if (point.Y >= HeaderHeight)
            {
                int y = HeaderHeight;
                for (int i = topRow; i < MaxRows; i++)
                {
                    if (rowList[i].hidden) continue;
                    if (point.Y < y + rowList[i].height) { row = i; break; }
                    y += rowList[i].height;
                }
            }
            bool inColumnHeader = point.Y >= 0 && point.Y < HeaderHeight;
            bool inRowHeader = point.X >= 0 && point.X < HeaderWidth;
            if (inColumnHeader && inRowHeader) { range = new Range(0, 0, MaxColumns - 1, MaxRows - 1, RangeStyle.All); return SheetArea.CornerHeader; }
            if (inColumnHeader && col >= 0) { range = new Range(col, 0, col, MaxRows - 1, RangeStyle.Column); return SheetArea.ColumnHeader; }
            if (inRowHeader && row >= 0) { range = new Range(0, row, MaxColumns - 1, row, RangeStyle.Row); return SheetArea.RowHeader; }
            if (col >= 0 && row >= 0 && DataArea.Contains(point)) { range = new Range(col, row, col, row); return SheetArea.Cells; }
            range = new Range(-1, -1, -1, -1);
            return SheetArea.None;
        }

        #endregion

        #region Painting

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (updateCount > 0 || !redraw) return;
            Rectangle area = DataArea;
            PaintSheet(e.Graphics, Point.Empty, topRow, leftColumn, area.Right, area.Bottom, true);
        }

        /// <summary>Draws headers and cells from (firstRow, firstColumn) with the sheet's top left at origin, up to right/bottom.</summary>
        private void PaintSheet(Graphics g, Point origin, int firstRow, int firstColumn, int right, int bottom, bool screen)
        {
            int saveTop = topRow, saveLeft = leftColumn;
            topRow = firstRow; leftColumn = firstColumn;
            var state = g.Save();
            try
            {
                g.TranslateTransform(origin.X, origin.Y);
                using (var gridPen = GridPen())
                {
                    var painted = new HashSet<Range>();
                    int y = HeaderHeight;
                    for (int r = firstRow; r < MaxRows && y < bottom; r++)
                    {
                        if (rowList[r].hidden) continue;
                        int x = HeaderWidth;
                        for (int c = firstColumn; c < MaxColumns && x < right; c++)
                        {
                            if (columnList[c].hidden) continue;
                            Range m = MergeAt(c, r);
                            if (m == null || painted.Add(m)) PaintCell(g, m != null ? this[m.LeftColumn, m.TopRow] : this[c, r], m != null ? CellBounds(c, r) : new Rectangle(x, y, columnList[c].width, rowList[r].height), gridPen, screen);
                            x += columnList[c].width;
                        }
                        y += rowList[r].height;
                    }
                    PaintBorders(g, firstRow, firstColumn, right, bottom);
                    PaintHeaders(g, firstRow, firstColumn, right, bottom);
                    if (screen && Focused && IsValid(active.Column, active.Row) && !editing)
                    {
                        Rectangle a = CellBounds(active.Column, active.Row);
                        using (var p = new Pen(SystemColors.Highlight, 2)) g.DrawRectangle(p, a.X + 1, a.Y + 1, a.Width - 2, a.Height - 2);
                    }
                }
            }
            finally
            {
                g.Restore(state);
                topRow = saveTop; leftColumn = saveLeft;
            }
        }

        private Pen GridPen()
        {
            var pen = new Pen(GridLine.Color);
            switch (GridLine.Style)
            {
                case GridLineStyle.Dash: pen.DashStyle = DashStyle.Dash; break;
                case GridLineStyle.Dot: pen.DashStyle = DashStyle.Dot; break;
                case GridLineStyle.DashDot: pen.DashStyle = DashStyle.DashDot; break;
                case GridLineStyle.DashDotDot: pen.DashStyle = DashStyle.DashDotDot; break;
            }
            return pen;
        }

        private void PaintCell(Graphics g, Cell cell, Rectangle rect, Pen gridPen, bool screen)
        {
            if (rect.Width <= 0 || rect.Height <= 0) return;
            Color back = cell.backColor.IsEmpty ? AlternateBack(cell.row.index) : cell.backColor;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, rect);
            if (screen && IsSelected(cell.column, cell.row.index) && !(cell.column == active.Column && cell.row.index == active.Row))
                using (var b = new SolidBrush(Color.FromArgb(60, SystemColors.Highlight))) g.FillRectangle(b, rect);
            Color fore = !cell.enabled ? (cell.disabledForeColor.IsEmpty ? SystemColors.GrayText : cell.disabledForeColor)
                : cell.foreColor.IsEmpty ? ForeColor : cell.foreColor;
            Rectangle inner = Rectangle.Inflate(rect, -2, -1);
            GridEditor ed = cell.editor;
            switch (ed.Kind)
            {
                case EditKind.Check:
                    var box = new Rectangle(inner.X + 1, inner.Y + (inner.Height - 13) / 2, 13, 13);
                    string label = ed.FormatValue(cell.value);
                    if (label.Length == 0) box.X = inner.X + (inner.Width - 13) / 2;
                    CheckState st = ((CheckBoxEditor)ed).State(cell.value);
                    ControlPaint.DrawCheckBox(g, box, (st == CheckState.Checked ? ButtonState.Checked : st == CheckState.Indeterminate ? ButtonState.Checked | ButtonState.Inactive : ButtonState.Normal) | (cell.enabled ? 0 : ButtonState.Inactive) | ButtonState.Flat);
                    if (label.Length > 0) DrawText(g, label, cell.Font, fore, new Rectangle(box.Right + 3, inner.Y, inner.Right - box.Right - 3, inner.Height), AlignHorizontal.Left);
                    break;
                case EditKind.Radio:
                    var radio = (RadioGroupEditor)ed;
                    int chosen = radio.Index(cell.value);
                    for (int i = 0; i < radio.Items.Count; i++)
                    {
                        Rectangle part = RadioPart(inner, radio.Items.Count, i);
                        var dot = new Rectangle(part.X, part.Y + (part.Height - 12) / 2, 12, 12);
                        ControlPaint.DrawRadioButton(g, dot, (i == chosen ? ButtonState.Checked : ButtonState.Normal) | (cell.enabled ? 0 : ButtonState.Inactive) | ButtonState.Flat);
                        DrawText(g, radio.Items[i], cell.Font, fore, new Rectangle(dot.Right + 2, part.Y, part.Right - dot.Right - 2, part.Height), AlignHorizontal.Left);
                    }
                    break;
                case EditKind.Button:
                    ControlPaint.DrawButton(g, inner, cell.enabled ? ButtonState.Normal : ButtonState.Inactive);
                    DrawText(g, ed.FormatValue(cell.value), cell.Font, cell.enabled ? SystemColors.ControlText : SystemColors.GrayText, inner, AlignHorizontal.Center);
                    break;
                case EditKind.Link:
                    using (var f = new Font(cell.Font, cell.Font.Style | FontStyle.Underline))
                        DrawText(g, ed.FormatValue(cell.value), f, cell.enabled ? Color.Blue : fore, inner, cell.alignHorizontal);
                    break;
                default:
                    AlignHorizontal align = cell.alignHorizontal;
                    if (align == AlignHorizontal.General) align = ed is NumberEditor ? AlignHorizontal.Right : AlignHorizontal.Left;
                    if (editing && cell.column == active.Column && cell.row.index == active.Row) break;
                    var labelEditor = ed as LabelEditor;
                    if (labelEditor != null && labelEditor.Image != null) DrawImage(g, labelEditor.Image, inner, labelEditor.ImageAlign);
                    DrawText(g, ed.FormatValue(cell.value), cell.Font, fore, inner, align);
                    break;
            }
            if (GridLine.Style != GridLineStyle.None)
            {
                g.DrawLine(gridPen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
                g.DrawLine(gridPen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
            }
        }

        private Color AlternateBack(int row)
        {
            if (AlternateColor == AlternateColor.Default && RowColorPattern != null && RowColorPattern.Length > 0) return RowColorPattern[row % RowColorPattern.Length];
            return BackColor;
        }

        private static Rectangle RadioPart(Rectangle inner, int count, int i)
        {
            int w = inner.Width / Math.Max(count, 1);
            return new Rectangle(inner.X + i * w, inner.Y, w, inner.Height);
        }

        private static void DrawImage(Graphics g, Image image, Rectangle rect, ContentAlignment align)
        {
            int w = Math.Min(image.Width, rect.Width), h = Math.Min(image.Height, rect.Height);
            int x = (align & (ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter)) != 0 ? rect.X + (rect.Width - w) / 2
                : (align & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0 ? rect.Right - w : rect.X;
            int y = (align & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0 ? rect.Y + (rect.Height - h) / 2
                : (align & (ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight)) != 0 ? rect.Bottom - h : rect.Y;
            g.DrawImage(image, new Rectangle(x, y, w, h));
        }

        private static void DrawText(Graphics g, string text, Font font, Color color, Rectangle rect, AlignHorizontal align, bool wrap = false)
        {
            if (string.IsNullOrEmpty(text) || rect.Width <= 0) return;
            using (var sf = new StringFormat(wrap ? 0 : StringFormatFlags.NoWrap) { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter })
            using (var b = new SolidBrush(color))
            {
                sf.Alignment = align == AlignHorizontal.Center ? StringAlignment.Center : align == AlignHorizontal.Right ? StringAlignment.Far : StringAlignment.Near;
                if (text.IndexOf('\n') >= 0) sf.FormatFlags = 0;
                g.DrawString(text, font, b, rect, sf);
            }
        }

        private void PaintBorders(Graphics g, int firstRow, int firstColumn, int right, int bottom)
        {
            int y = HeaderHeight;
            for (int r = firstRow; r < MaxRows && y < bottom; r++)
            {
                if (rowList[r].hidden) continue;
                int x = HeaderWidth, h = rowList[r].height;
                for (int c = firstColumn; c < MaxColumns && x < right; c++)
                {
                    if (columnList[c].hidden) continue;
                    Cell cell = this[c, r];
                    int w = columnList[c].width;
                    DrawBorder(g, cell.left, x, y, x, y + h - 1);
                    DrawBorder(g, cell.top, x, y, x + w - 1, y);
                    DrawBorder(g, cell.right, x + w - 1, y, x + w - 1, y + h - 1);
                    DrawBorder(g, cell.bottom, x, y + h - 1, x + w - 1, y + h - 1);
                    x += w;
                }
                y += h;
            }
        }

        private static void DrawBorder(Graphics g, BorderLine line, int x1, int y1, int x2, int y2)
        {
            if (line == null) return;
            using (var pen = new Pen(line.Color, line.Style == BorderLineStyle.Medium ? 2 : 1))
            {
                switch (line.Style)
                {
                    case BorderLineStyle.Dash: pen.DashStyle = DashStyle.Dash; break;
                    case BorderLineStyle.Dot: pen.DashStyle = DashStyle.Dot; break;
                    case BorderLineStyle.DashDot: pen.DashStyle = DashStyle.DashDot; break;
                    case BorderLineStyle.DashDotDot: pen.DashStyle = DashStyle.DashDotDot; break;
                    case BorderLineStyle.Double: pen.Width = 3; pen.CompoundArray = new[] { 0f, 1f / 3, 2f / 3, 1f }; break;
                }
                g.DrawLine(pen, x1, y1, x2, y2);
            }
        }

        private void PaintHeaders(Graphics g, int firstRow, int firstColumn, int right, int bottom)
        {
            // column headers
            int y = 0;
            for (int band = 0; band < ColumnHeaders.MaxRows; band++)
            {
                int h = ColumnHeaders.bandSizes[band], x = HeaderWidth;
                for (int c = firstColumn; c < MaxColumns && x < right; c++)
                {
                    if (columnList[c].hidden) continue;
                    PaintHeaderCell(g, ColumnHeaders, c, band, new Rectangle(x, y, columnList[c].width, h), firstColumn, 0);
                    x += columnList[c].width;
                }
                y += h;
            }
            // row headers
            int x0 = 0;
            for (int band = 0; band < RowHeaders.MaxColumns; band++)
            {
                int w = RowHeaders.bandSizes[band];
                int yy = HeaderHeight;
                for (int r = firstRow; r < MaxRows && yy < bottom; r++)
                {
                    if (rowList[r].hidden) continue;
                    PaintHeaderCell(g, RowHeaders, band, r, new Rectangle(x0, yy, w, rowList[r].height), 0, firstRow);
                    yy += rowList[r].height;
                }
                x0 += w;
            }
            // corner
            int cy = 0;
            for (int band = 0; band < ColumnHeaders.MaxRows; band++)
            {
                int cx = 0;
                for (int b = 0; b < RowHeaders.MaxColumns; b++)
                {
                    PaintHeaderCell(g, CornerHeaders, b, band, new Rectangle(cx, cy, RowHeaders.bandSizes[b], ColumnHeaders.bandSizes[band]), 0, 0);
                    cx += RowHeaders.bandSizes[b];
                }
                cy += ColumnHeaders.bandSizes[band];
            }
        }

        private void PaintHeaderCell(Graphics g, Headers headers, int column, int row, Rectangle rect, int firstColumn, int firstRow)
        {
            Range m = null;
            foreach (Range r in headers.merges) if (r.Contains(column, row)) { m = r; break; }
            if (m != null)
            {
                bool first = (column == Math.Max(m.LeftColumn, headers.kind == Headers.Kind.Column ? firstColumn : 0)) && (row == Math.Max(m.TopRow, headers.kind == Headers.Kind.Row ? firstRow : 0));
                if (!first) return;
                rect = HeaderBlock(headers, m, rect, column, row);
            }
            using (var b = new SolidBrush(SystemColors.Control)) g.FillRectangle(b, rect);
            ControlPaint.DrawBorder(g, rect, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            HeaderCell h = headers[m != null ? m.LeftColumn : column, m != null ? m.TopRow : row];
            string text = h.Caption;
            if (text.Length == 0 && m == null && headers.kind != Headers.Kind.Corner && ColumnHeaders.MaxRows == 1 && RowHeaders.MaxColumns == 1)
                text = headers.kind == Headers.Kind.Column ? (column + 1).ToString() : (row + 1).ToString();
            DrawText(g, text, headers.Font, SystemColors.ControlText, Rectangle.Inflate(rect, -2, 0), AlignHorizontal.Center, h.WordWrap == WordWrapMode.Wrap);
        }

        /// <summary>Screen rectangle of a merged header block, starting from the rectangle of its first visible cell.</summary>
        private Rectangle HeaderBlock(Headers headers, Range m, Rectangle first, int column, int row)
        {
            int w = 0, h = 0;
            switch (headers.kind)
            {
                case Headers.Kind.Column:
                    for (int c = column; c <= m.RightColumn && c < MaxColumns; c++) if (!columnList[c].hidden) w += columnList[c].width;
                    for (int b = row; b <= m.BottomRow && b < ColumnHeaders.bandSizes.Count; b++) h += ColumnHeaders.bandSizes[b];
                    break;
                case Headers.Kind.Row:
                    for (int b = column; b <= m.RightColumn && b < RowHeaders.bandSizes.Count; b++) w += RowHeaders.bandSizes[b];
                    for (int r = row; r <= m.BottomRow && r < MaxRows; r++) if (!rowList[r].hidden) h += rowList[r].height;
                    break;
                default:
                    for (int b = column; b <= m.RightColumn && b < RowHeaders.bandSizes.Count; b++) w += RowHeaders.bandSizes[b];
                    for (int b = row; b <= m.BottomRow && b < ColumnHeaders.bandSizes.Count; b++) h += ColumnHeaders.bandSizes[b];
                    break;
            }
            return new Rectangle(first.X, first.Y, w, h);
        }

        /// <summary>Prints range with its headers at location; with PrintAutoFit it is scaled to the page width.</summary>
        public void Print(Graphics graphics, Point location, SheetRegion region, Range range)
        {
            int lastColumn = Math.Min(range.RightColumn, MaxColumns - 1), lastRow = Math.Min(range.BottomRow, MaxRows - 1);
            int right = HeaderWidth, bottom = HeaderHeight;
            for (int c = Math.Max(0, range.LeftColumn); c <= lastColumn; c++) if (!columnList[c].hidden) right += columnList[c].width;
            for (int r = Math.Max(0, range.TopRow); r <= lastRow; r++) if (!rowList[r].hidden) bottom += rowList[r].height;
            var state = graphics.Save();
            try
            {
                // Mono's printer page (a PostScript graphics, whose visible bounds are left empty) places and sizes text as if
                // the page unit were the point, while lines follow the unit; with points as the unit and the hundredths of an
                // inch scaled to them, text and cell lines meet again.
                if (graphics.VisibleClipBounds.IsEmpty && graphics.PageUnit == GraphicsUnit.Display)
                {
                    graphics.PageUnit = GraphicsUnit.Point;
                    graphics.ScaleTransform(0.72f, 0.72f, MatrixOrder.Append);
                }
                if (PrintAutoFit)
                {
                    float available = graphics.VisibleClipBounds.Width - location.X;
                    if (right > available && available > 0)
                    {
                        float scale = available / right;
                        graphics.TranslateTransform(location.X, location.Y);
                        graphics.ScaleTransform(scale, scale);
                        location = Point.Empty;
                    }
                }
                graphics.SetClip(new Rectangle(location.X, location.Y, right, bottom), CombineMode.Intersect);
                PaintSheet(graphics, location, Math.Max(0, range.TopRow), Math.Max(0, range.LeftColumn), right, bottom, false);
            }
            finally { graphics.Restore(state); }
        }

        #endregion

        #region Editing

        private bool CanEdit(Cell cell)
        {
            return cell != null && cell.enabled && cell.canActivate && TransformEditor && Enabled;
        }

        /// <summary>Opens the inline editor on the active cell; text replaces the cell's text when given.</summary>
        private void BeginEditing(string text)
        {
            Cell cell = ActiveCell;
            if (!CanEdit(cell) || editing) return;
            GridEditor ed = cell.editor;
            if (ed.Kind == EditKind.Text)
            {
                editing = true;
                editBox.MaxLength = ed.MaxTextLength > 0 && !(ed is TextEditor && ((TextEditor)ed).LengthAsByte) ? ed.MaxTextLength : 32767;
                editBox.Font = cell.Font;
                editBox.Text = text ?? ed.EditText(cell.value);
                PlaceEditor();
                editBox.Visible = true;
                editBox.Focus();
                editBox.SelectionStart = editBox.Text.Length;
                if (text == null) editBox.SelectAll();
            }
            else if (ed.Kind == EditKind.List)
            {
                editing = true;
                editCombo.Items.Clear();
                editCombo.Font = cell.Font;
                var super = ed as SuperiorComboEditor;
                if (super != null)
                {
                    editCombo.DropDownStyle = super.Editable ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                    editCombo.MaxDropDownItems = Math.Max(1, super.MaxDropDownItems);
                    var items = new List<ComboItem>();
                    foreach (ComboItem item in super.Items) if (item.Visible) items.Add(item);
                    if (super.SortOrder != SortOrder.None)
                    {
                        items.Sort((x, y) => string.Compare(x.Content, y.Content, StringComparison.CurrentCulture));
                        if (super.SortOrder == SortOrder.Descending) items.Reverse();
                    }
                    editCombo.Items.AddRange(items.ToArray());
                    editCombo.AutoCompleteMode = super.Editable && super.AutoSelect ? AutoCompleteMode.SuggestAppend : AutoCompleteMode.None;
                    editCombo.AutoCompleteSource = super.Editable && super.AutoSelect ? AutoCompleteSource.ListItems : AutoCompleteSource.None;
                    int i = super.IndexOf(cell.value);
                    editCombo.SelectedItem = i >= 0 ? super.Items[i] : null;
                }
                else
                {
                    var combo = (ComboBoxEditor)ed;
                    editCombo.DropDownStyle = ComboBoxStyle.DropDown;
                    foreach (string s in combo.Items) editCombo.Items.Add(s);
                    editCombo.SelectedItem = cell.value as string;
                }
                if (editCombo.DropDownStyle == ComboBoxStyle.DropDown) editCombo.Text = text ?? ed.FormatValue(cell.value);
                PlaceEditor();
                editCombo.Visible = true;
                editCombo.Focus();
                var drop = new DropOpenEventArgs();
                Notify(CellNotifyEvents.EditorDropDown, drop);
                if (!drop.Cancel && text == null && editing) editCombo.DroppedDown = true;
            }
        }

        private void PlaceEditor()
        {
            if (!IsValid(active.Column, active.Row)) return;
            Rectangle r = Rectangle.Inflate(CellBounds(active.Column, active.Row), -1, -1);
            if (editBox.Visible || !editCombo.Visible && this[active.Column, active.Row].editor.Kind == EditKind.Text)
                editBox.Bounds = new Rectangle(r.X + 1, r.Y + Math.Max(0, (r.Height - editBox.PreferredHeight) / 2), r.Width - 2, editBox.PreferredHeight);
            else
                editCombo.Bounds = r;
        }

        /// <summary>Closes the inline editor; with commit the typed text becomes the value. False when LeaveEdit cancels.</summary>
        internal bool EndEditing(bool commit)
        {
            if (!editing) return true;
            Cell cell = ActiveCell;
            if (cell != null && commit)
            {
                object value;
                if (editBox.Visible)
                {
                    if (cell.editor.TryParse(editBox.Text, out value)) ChangeValue(cell, value);
                }
                else if (editCombo.Visible && editCombo.DropDownStyle == ComboBoxStyle.DropDown && editCombo.SelectedIndex < 0)
                {
                    if (cell.editor.TryParse(editCombo.Text, out value)) ChangeValue(cell, value);
                }
                var leave = new LeaveEditEventArgs(cell.Position);
                OnLeaveEdit(leave);
                if (leave.Cancel)
                {
                    if (editBox.Visible) { editBox.Text = cell.editor.EditText(cell.value); editBox.Focus(); }
                    return false;
                }
            }
            editing = false;
            bool hadFocus = editBox.Focused || editCombo.Focused;
            editBox.Visible = false;
            editCombo.Visible = false;
            if (hadFocus) Focus();
            Repaint();
            return true;
        }

        /// <summary>Closes an open editor of cell without taking its text, as the cell's editor is being replaced.</summary>
        internal void CancelEditing(Cell cell)
        {
            if (editing && ActiveCell == cell) EndEditing(false);
        }

        private void EditComboCommitted(object sender, EventArgs e)
        {
            Cell cell = ActiveCell;
            if (cell == null) return;
            var super = cell.editor as SuperiorComboEditor;
            object value = super != null ? super.ValueAt(super.Items.IndexOf(editCombo.SelectedItem as ComboItem)) : editCombo.SelectedItem;
            if (ChangeValue(cell, value)) Notify(CellNotifyEvents.SelectedIndexChanged, EventArgs.Empty);
            else editCombo.SelectedItem = super != null ? (super.IndexOf(cell.value) is int i && i >= 0 ? super.Items[i] : null) : cell.value;
        }

        private void EditBoxKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Escape:
                    e.Handled = true;
                    EndEditing(false);
                    break;
                case Keys.Enter:
                    e.Handled = e.SuppressKeyPress = true;
                    if (EndEditing(true)) Step(0, 1);
                    break;
                case Keys.Tab:
                    e.Handled = e.SuppressKeyPress = true;
                    if (EndEditing(true)) Step(e.Shift ? -1 : 1, 0);
                    break;
                case Keys.Up:
                case Keys.Down:
                    if (sender == editCombo && editCombo.DroppedDown) break;
                    e.Handled = true;
                    if (EndEditing(true)) Step(0, e.KeyCode == Keys.Up ? -1 : 1);
                    break;
            }
        }

        private void Toggle(Cell cell)
        {
            if (ChangeValue(cell, ((CheckBoxEditor)cell.editor).Toggle(cell.value))) Notify(CellNotifyEvents.CheckedChanged, EventArgs.Empty);
        }

        #endregion

        #region Mouse and keyboard

        /// <summary>The cell pressed, whose CellClick is still to come; null when none.</summary>
        private Range clicked;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (!Focused && !editing) Focus();
            clicked = null;
            Range hit = null;
            SheetArea area = HitTest(e.Location, ref hit);
            if (e.Button == MouseButtons.Left)
            {
                switch (area)
                {
                    case SheetArea.Cells:
                        MouseDownOnCell(hit.LeftColumn, hit.TopRow, e.Location);
                        break;
                    case SheetArea.ColumnHeader:
                        int edge = ColumnEdgeAt(e.X);
                        if (edge >= 0) { resizingColumn = edge; resizeStartX = e.X; resizeStartWidth = columnList[edge].width; Capture = true; break; }
                        SelectLines(hit);
                        ColumnHeaders.OnHeaderClick(new ClickEventArgs(hit.LeftColumn, BandAt(ColumnHeaders, e.Y)));
                        break;
                    case SheetArea.RowHeader:
                        SelectLines(hit);
                        RowHeaders.OnHeaderClick(new ClickEventArgs(BandAt(RowHeaders, e.X), hit.TopRow));
                        break;
                    case SheetArea.CornerHeader:
                        if (MaxRows > 0 && MaxColumns > 0 && MoveActive(0, 0))
                        {
                            SelectOnly(new Range(0, 0, MaxColumns - 1, MaxRows - 1, RangeStyle.All));
                            selecting = true;
                        }
                        CornerHeaders.OnHeaderClick(new ClickEventArgs(-1, -1));
                        break;
                }
            }
            else if (area == SheetArea.Cells && !IsSelected(hit.LeftColumn, hit.TopRow) && MoveActive(hit.LeftColumn, hit.TopRow))
            {
                anchor = ActivePosition;
                SelectOnly(new Range(hit.LeftColumn, hit.TopRow, hit.LeftColumn, hit.TopRow));
            }
            base.OnMouseDown(e);
            // A MouseDown handler may have run a drag and drop, which swallows the button release; a pressed cell is clicked.
            if (MouseButtons == MouseButtons.None) { selecting = false; Capture = false; RaiseCellClick(); }
        }

        private void MouseDownOnCell(int column, int row, Point location)
        {
            Range m = MergeAt(column, row);
            if (m != null) { column = m.LeftColumn; row = m.TopRow; }
            bool shift = (ModifierKeys & Keys.Shift) != 0, ctrl = (ModifierKeys & Keys.Control) != 0;
            if (shift && IsValid(anchor.Column, anchor.Row))
            {
                ReplaceLastSelection(new Range(anchor.Column, anchor.Row, column, row));
                return;
            }
            bool wasActive = active.Column == column && active.Row == row && !ctrl;
            if (!this[column, row].canActivate || !MoveActive(column, row)) return;
            anchor = new Position(column, row);
            if (ctrl) AddSelection(new Range(column, row, column, row));
            else if (!(IsSelected(column, row) && selection.Count > 0 && !(selection.Count == 1 && selection[0].LeftColumn == selection[0].RightColumn && selection[0].TopRow == selection[0].BottomRow)))
                SelectOnly(new Range(column, row, column, row));
            selecting = true;
            Capture = true;
            // CellClick waits for the release on this cell: a press that goes on into a drag is reported by BlockSelected alone.
            clicked = new Range(column, row, column, row);
            Cell cell = this[column, row];
            if (!CanEdit(cell)) return;
            switch (cell.editor.Kind)
            {
                case EditKind.Check: Toggle(cell); break;
                case EditKind.Radio:
                    var radio = (RadioGroupEditor)cell.editor;
                    Rectangle inner = Rectangle.Inflate(CellBounds(column, row), -2, -1);
                    for (int i = 0; i < radio.Items.Count; i++)
                        if (RadioPart(inner, radio.Items.Count, i).Contains(location) && ChangeValue(cell, i)) Notify(CellNotifyEvents.SelectedIndexChanged, EventArgs.Empty);
                    break;
                case EditKind.Button: Notify(CellNotifyEvents.ButtonClick, EventArgs.Empty); break;
                case EditKind.Link: Notify(CellNotifyEvents.LinkClick, EventArgs.Empty); break;
                case EditKind.List: selecting = false; Capture = false; RaiseCellClick(); BeginEditing(null); break;
                case EditKind.Text: if (wasActive) { selecting = false; Capture = false; RaiseCellClick(); BeginEditing(null); } break;
            }
        }

        /// <summary>Raises CellClick for the pressed cell, once.</summary>
        private void RaiseCellClick()
        {
            if (clicked == null) return;
            ClickEventArgs e = new ClickEventArgs(clicked.LeftColumn, clicked.TopRow);
            clicked = null;
            OnCellClick(e);
        }

        /// <summary>Selects whole columns (ColumnHeader hit) or rows (RowHeader hit), extending with Shift.</summary>
        private void SelectLines(Range hit)
        {
            if (MaxRows == 0 || MaxColumns == 0) return;
            bool shift = (ModifierKeys & Keys.Shift) != 0;
            if (hit.Style == RangeStyle.Column)
            {
                int from = shift ? anchor.Column : hit.LeftColumn;
                if (!MoveActive(hit.LeftColumn, shift ? active.Row : topRow)) return;
                if (!shift) anchor = new Position(hit.LeftColumn, topRow);
                SelectOnly(new Range(from, 0, hit.LeftColumn, MaxRows - 1, RangeStyle.Column));
                selecting = true;
            }
            else
            {
                int from = shift ? anchor.Row : hit.TopRow;
                if (!MoveActive(shift ? active.Column : leftColumn, hit.TopRow)) return;
                if (!shift) anchor = new Position(leftColumn, hit.TopRow);
                SelectOnly(new Range(0, from, MaxColumns - 1, hit.TopRow, RangeStyle.Row));
                selecting = true;
                Capture = true;
            }
        }

        private static int BandAt(Headers headers, int offset)
        {
            int s = 0;
            for (int i = 0; i < headers.bandSizes.Count; i++) { s += headers.bandSizes[i]; if (offset < s) return i; }
            return headers.bandSizes.Count - 1;
        }

        private int ColumnEdgeAt(int x)
        {
            int edge = HeaderWidth;
            for (int c = leftColumn; c < MaxColumns; c++)
            {
                if (columnList[c].hidden) continue;
                edge += columnList[c].width;
                if (Math.Abs(x - edge) <= 3) return c;
                if (edge > x + 3) break;
            }
            return -1;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (resizingColumn >= 0)
            {
                columnList[resizingColumn].width = Math.Max(4, resizeStartWidth + e.X - resizeStartX);
                Invalidate();
            }
            else if (selecting && e.Button == MouseButtons.Left)
            {
                Range hit = null;
                Point p = new Point(Math.Max(e.X, HeaderWidth), Math.Max(e.Y, HeaderHeight));
                if (HitTest(p, ref hit) == SheetArea.Cells && IsValid(anchor.Column, anchor.Row))
                {
                    Range last = selection.Count > 0 ? selection[selection.Count - 1] : null;
                    // A drag from a row header selects rows; one from a cell selects a block of cells, even inside selected rows.
                    Range next = last != null && last.Style == RangeStyle.Row && clicked == null
                        ? new Range(0, anchor.Row, MaxColumns - 1, hit.TopRow, RangeStyle.Row)
                        : new Range(anchor.Column, anchor.Row, hit.LeftColumn, hit.TopRow);
                    if (!next.Equals(last)) ReplaceLastSelection(next);
                }
            }
            else
            {
                Cursor = e.Y < HeaderHeight && e.X > HeaderWidth && ColumnEdgeAt(e.X) >= 0 ? Cursors.VSplit : Cursors.Default;
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (resizingColumn >= 0)
            {
                int c = resizingColumn;
                resizingColumn = -1;
                Capture = false;
                Relayout();
                RaiseResized(ResizeKind.ColumnWidth, c, columnList[c].width);
            }
            else if (selecting)
            {
                selecting = false;
                Capture = false;
                // Released on the pressed cell, the press was a click: the selection is that cell (with Ctrl, added to the
                // other blocks), even where the press kept a block for a drag, and CellClick comes before any BlockSelected.
                Range hit = null;
                if (clicked != null && HitTest(e.Location, ref hit) == SheetArea.Cells && (MergeAt(hit.LeftColumn, hit.TopRow) ?? hit).Contains(clicked.LeftColumn, clicked.TopRow))
                {
                    if (selection.Count == 0 || !clicked.Equals(selection[selection.Count - 1])) SelectOnly(clicked);
                    RaiseCellClick();
                }
                clicked = null;
                // A block is reported when it spans more than one cell or adds to other blocks, not for a plain click.
                Range last = selection.Count > 0 ? selection[selection.Count - 1] : null;
                if (last != null && (selection.Count > 1 || last.LeftColumn != last.RightColumn || last.TopRow != last.BottomRow))
                    OnBlockSelected(new BlockSelectedEventArgs(last));
            }
            base.OnMouseUp(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            Range hit = null;
            if (e.Button == MouseButtons.Left && HitTest(e.Location, ref hit) == SheetArea.Cells)
            {
                OnCellDoubleClick(new ClickEventArgs(hit.LeftColumn, hit.TopRow));
                if (ActiveCell != null && ActiveCell.editor.Kind == EditKind.Text && active.Column == hit.LeftColumn && active.Row == hit.TopRow) BeginEditing(null);
            }
            base.OnMouseDoubleClick(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (!vScroll.Visible) return;
            int v = Math.Max(0, Math.Min(vScroll.Maximum - vScroll.LargeChange + 1, vScroll.Value - Math.Sign(e.Delta) * 3));
            vScroll.Value = Math.Max(0, v);
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right: case Keys.Tab: case Keys.Enter:
                case Keys.Home: case Keys.End: case Keys.PageUp: case Keys.PageDown:
                    return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || editing) return;
            Cell cell = ActiveCell;
            switch (e.KeyCode)
            {
                case Keys.Up: Step(0, -1, e.Shift); break;
                case Keys.Down: Step(0, 1, e.Shift); break;
                case Keys.Left: Step(-1, 0, e.Shift); break;
                case Keys.Right: Step(1, 0, e.Shift); break;
                case Keys.Tab: Step(e.Shift ? -1 : 1, 0); break;
                case Keys.Enter: Step(0, e.Shift ? -1 : 1); break;
                case Keys.PageDown: Step(0, Math.Max(1, VisibleRowCount() - 1), e.Shift); break;
                case Keys.PageUp: Step(0, -Math.Max(1, VisibleRowCount() - 1), e.Shift); break;
                case Keys.Home: Step(-MaxColumns, e.Control ? -MaxRows : 0, e.Shift); break;
                case Keys.End: Step(MaxColumns, e.Control ? MaxRows : 0, e.Shift); break;
                case Keys.F2: BeginEditing(null); break;
                case Keys.F4: if (cell != null && cell.editor.Kind == EditKind.List) BeginEditing(null); break;
                case Keys.Delete: KeyAction(ElTabelle.KeyAction.Delete); break;
                case Keys.Space:
                    if (CanEdit(cell) && cell.editor.Kind == EditKind.Check) { Toggle(cell); e.Handled = true; }
                    break;
                case Keys.C:
                    if (e.Control) UICopy();
                    break;
                default: return;
            }
            e.Handled = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || editing || char.IsControl(e.KeyChar)) return;
            Cell cell = ActiveCell;
            if (cell != null && (cell.editor.Kind == EditKind.Text || cell.editor is ComboBoxEditor))
            {
                BeginEditing(e.KeyChar.ToString());
                e.Handled = true;
            }
        }

        private void Step(int dc, int dr) { Step(dc, dr, false); }

        /// <summary>Moves the active cell by (dc, dr) over visible cells; with extend the selection grows from the anchor.</summary>
        private void Step(int dc, int dr, bool extend)
        {
            if (MaxRows == 0 || MaxColumns == 0) return;
            int c = active.Column, r = active.Row;
            c = Next(c, dc, MaxColumns, i => columnList[i].hidden);
            r = Next(r, dr, MaxRows, i => rowList[i].hidden);
            if (extend)
            {
                if (!MoveActive(c, r)) return;
                ReplaceLastSelection(new Range(anchor.Column, anchor.Row, c, r));
            }
            else if (SetActivePosition(c, r)) anchor = new Position(c, r);
        }

        private static int Next(int from, int delta, int count, Func<int, bool> hidden)
        {
            int step = Math.Sign(delta), result = from;
            for (int moved = 0, i = from + step; moved < Math.Abs(delta) && i >= 0 && i < count; i += step)
            {
                if (hidden(i)) continue;
                result = i;
                moved++;
            }
            return result;
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            EndEditing(true);
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Repaint(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Repaint(); }

        #endregion
    }
}
