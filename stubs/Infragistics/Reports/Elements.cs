// Stand-in for the element classes behind the Infragistics.Documents.Reports.Report interfaces: each element keeps what it is
// given and lays itself out (boxes stacked top to bottom, sites placing children at given points) when the report is published.
using System;
using System.Collections.Generic;
using System.Linq;
using Infragistics.Documents.Reports.Graphics;
using Infragistics.Documents.Reports.Report.Text;
using PdfSharp.Drawing;
using Legacy = Infragistics.Documents.Report;
using Align = Infragistics.Documents.Reports.Report.Alignment;

namespace Infragistics.Documents.Reports.Report
{
    // A box: margins outside, then borders, then paddings around the content.
    internal abstract class Block
    {
        public IWidth Width { get; set; }
        public IHeight Height { get; set; }
        public Paddings Paddings { get; set; } = new Paddings();
        public Borders Borders { get; set; } = new Borders();

        internal virtual float MarginLeft => 0;
        internal virtual float MarginRight => 0;
        internal virtual float MarginTop => 0;
        internal virtual float MarginBottom => 0;

        internal float BoxWidth(float available)
        {
            switch (Width)
            {
                case FixedWidth f: return f.Value;
                case RelativeWidth r: return available * r.Value / 100f;
                default: return Math.Max(0, available - MarginLeft - MarginRight);
            }
        }

        internal float BoxHeight(float boxWidth, float availableHeight)
        {
            switch (Height)
            {
                case FixedHeight f: return f.Value;
                case RelativeHeight r: return availableHeight * r.Value / 100f;
                default: return AutoHeight(boxWidth);
            }
        }

        internal float OuterHeight(float available, float availableHeight) => MarginTop + BoxHeight(BoxWidth(available), availableHeight) + MarginBottom;

        protected virtual float AutoHeight(float boxWidth) => Paddings.Top + Paddings.Bottom + ContentHeight(Inner(boxWidth, Paddings.Left + Paddings.Right));

        protected static float Inner(float size, float less) => Math.Max(0, size - less);

        internal virtual void Draw(Painter p, float x, float y, float w, float h)
        {
            DrawContent(p, x + Paddings.Left, y + Paddings.Top, Inner(w, Paddings.Left + Paddings.Right), Inner(h, Paddings.Top + Paddings.Bottom));
            p.DrawBorders(Borders, x, y, w, h);
        }

        internal abstract float ContentHeight(float width);
        internal abstract void DrawContent(Painter p, float x, float y, float w, float h);

        internal static float Offset(Alignment alignment, float free)
        {
            if (free <= 0) return 0;
            switch (alignment)
            {
                case Alignment.Center: case Alignment.Middle: return free / 2;
                case Alignment.Right: case Alignment.Bottom: return free;
                default: return 0;
            }
        }
    }

    // Children stacked from top to bottom, each aligned inside the width by the given alignment.
    internal static class Flow
    {
        internal static float Height(IEnumerable<Block> items, float width, float availableHeight) => items.Sum(b => b.OuterHeight(width, availableHeight));

        internal static void Draw(IEnumerable<Block> items, Painter p, float x, float y, float w, float h, ContentAlignment alignment)
        {
            var list = items.ToList();
            float cy = y + Block.Offset(alignment.Vertical, h - Height(list, w, h));
            foreach (var b in list)
            {
                float bw = b.BoxWidth(w), bh = b.BoxHeight(bw, h);
                cy += b.MarginTop;
                b.Draw(p, x + b.MarginLeft + Block.Offset(alignment.Horizontal, w - b.MarginLeft - b.MarginRight - bw), cy, bw, bh);
                cy += bh + b.MarginBottom;
            }
        }
    }

    internal abstract class MarginBlock : Block
    {
        public Margins Margins { get; set; } = new Margins();
        internal override float MarginLeft => Margins.Left;
        internal override float MarginRight => Margins.Right;
        internal override float MarginTop => Margins.Top;
        internal override float MarginBottom => Margins.Bottom;
    }

    internal sealed class TextElement : Block, Legacy.Text.IText
    {
        private readonly List<KeyValuePair<string, Style>> _runs = new List<KeyValuePair<string, Style>>();

        public Style Style { get; set; }
        public TextAlignment Alignment { get; set; } = new TextAlignment(Align.Left, Align.Top);

        public void AddContent(string text) => _runs.Add(new KeyValuePair<string, Style>(text, null));
        public void AddContent(string text, Style style) => _runs.Add(new KeyValuePair<string, Style>(text, style));

        private IEnumerable<Painter.Run> Runs => _runs.Select(r => new Painter.Run(r.Key ?? "", r.Value ?? Style));

        internal override float ContentHeight(float width) => Painter.Wrap(Runs, width).Sum(l => l.Height);

        internal override void DrawContent(Painter p, float x, float y, float w, float h)
        {
            var lines = Painter.Wrap(Runs, w);
            float cy = y + Offset(Alignment.Vertical, h - lines.Sum(l => l.Height));
            foreach (var line in lines)
            {
                p.DrawLine(line, x + Offset(Alignment.Horizontal, w - line.Width), cy);
                cy += line.Height;
            }
        }
    }

    internal sealed class GapElement : Block, IGap
    {
        public GapElement() { Height = new FixedHeight(10); }
        internal override float ContentHeight(float width) => 0;
        internal override void DrawContent(Painter p, float x, float y, float w, float h) { }
    }

    internal sealed class ImageElement : MarginBlock, Legacy.IImage
    {
        private readonly Image _image;
        public ImageElement(Image image) { _image = image; }
        public bool KeepRatio { get; set; }

        protected override float AutoHeight(float boxWidth) => Width == null || Width is MaxWidth ? _image.Height : _image.Height * boxWidth / Math.Max(1, _image.Width);
        internal override float ContentHeight(float width) => _image.Height;

        internal override void DrawContent(Painter p, float x, float y, float w, float h)
        {
            if (KeepRatio)
            {
                float scale = Math.Min(w / Math.Max(1, _image.Width), h / Math.Max(1, _image.Height));
                p.DrawImage(_image, x, y, _image.Width * scale, _image.Height * scale);
            }
            else
            {
                p.DrawImage(_image, x, y, w, h);
            }
        }
    }

    internal sealed class CanvasElement : MarginBlock, Legacy.ICanvas
    {
        private readonly List<Action<Painter>> _operations = new List<Action<Painter>>();
        private float _right, _bottom;

        public Pen Pen { get; set; } = new Pen(new Color(System.Drawing.Color.Black));
        public Brush Brush { get; set; } = new SolidColorBrush(new Color(System.Drawing.Color.Black));
        public Font Font { get; set; } = Painter.DefaultFont;
        public FontMetrics FontMetrics => new FontMetrics(Painter.LineHeight(Font));

        private void Extend(float right, float bottom) { _right = Math.Max(_right, right); _bottom = Math.Max(_bottom, bottom); }

        public void FillRectangle(float x, float y, float width, float height)
        {
            var brush = Painter.ToBrush(Brush);
            _operations.Add(p => p.Graphics.DrawRectangle(brush, x, y, width, height));
            Extend(x + width, y + height);
        }

        public void DrawImage(Image image, float x, float y, float width, float height)
        {
            _operations.Add(p => p.DrawImage(image, x, y, width, height));
            Extend(x + width, y + height);
        }

        public void DrawLine(float x1, float y1, float x2, float y2)
        {
            var pen = Painter.ToPen(Pen);
            _operations.Add(p => p.Graphics.DrawLine(pen, x1, y1, x2, y2));
            Extend(Math.Max(x1, x2), Math.Max(y1, y2));
        }

        public void DrawString(float x, float y, string text)
        {
            var font = Painter.ToFont(Font, text);
            var brush = Painter.ToBrush(Brush);
            _operations.Add(p => p.Graphics.DrawString(text, font, brush, x, y, XStringFormats.TopLeft));
            Extend(x + Painter.Measure(text, font), y + Painter.LineHeight(Font));
        }

        public float GetCharWidth(char c) => Painter.Measure(c.ToString(), Painter.ToFont(Font, c.ToString()));
        public void SaveState() => _operations.Add(p => p.States.Push(p.Graphics.Save()));
        public void RestoreState() => _operations.Add(p => { if (p.States.Count > 0) p.Graphics.Restore(p.States.Pop()); });
        public void Translate(float x, float y) => _operations.Add(p => p.Graphics.TranslateTransform(x, y));
        public void Rotate(float x, float y, float angle) => _operations.Add(p => p.Graphics.RotateAtTransform(angle, new XPoint(x, y)));

        protected override float AutoHeight(float boxWidth) => _bottom;
        internal override float ContentHeight(float width) => _bottom;

        internal override void Draw(Painter p, float x, float y, float w, float h)
        {
            var state = p.Graphics.Save();
            p.Graphics.IntersectClip(new XRect(x, y, w, h));
            p.Graphics.TranslateTransform(x, y);
            int depth = p.States.Count;
            foreach (var operation in _operations) operation(p);
            while (p.States.Count > depth) p.States.Pop();
            p.Graphics.Restore(state);
            p.DrawBorders(Borders, x, y, w, h);
        }

        internal override void DrawContent(Painter p, float x, float y, float w, float h) { }
    }

    internal sealed class LineShape : Shapes.ILine
    {
        public Pen Pen { get; set; } = new Pen(new Color(System.Drawing.Color.Black));
        public float X1 { get; set; }
        public float Y1 { get; set; }
        public float X2 { get; set; }
        public float Y2 { get; set; }
    }

    internal sealed class ShapesElement : Legacy.Shapes.IShapes
    {
        internal readonly List<LineShape> Lines = new List<LineShape>();
        public Shapes.ILine AddLine() { var line = new LineShape(); Lines.Add(line); return line; }
        internal float Bottom => Lines.Count == 0 ? 0 : Lines.Max(l => Math.Max(l.Y1, l.Y2));
    }

    // Children and lines are placed at points relative to the site's content origin.
    internal sealed class SiteElement : MarginBlock, Legacy.ISite
    {
        private readonly List<Tuple<float, float, Block>> _items = new List<Tuple<float, float, Block>>();
        private readonly ShapesElement _shapes = new ShapesElement();

        public Shapes.IShapes Shapes => _shapes;

        private T Add<T>(float x, float y, T block) where T : Block { _items.Add(Tuple.Create(x, y, (Block)block)); return block; }
        public ISite AddSite(float x, float y) => Add(x, y, new SiteElement());
        public ICanvas AddCanvas(float x, float y) => Add(x, y, new CanvasElement());
        public IText AddText(float x, float y) => Add(x, y, new TextElement());
        public Table.ITable AddTable(float x, float y) => Add(x, y, new TableElement());

        internal override float ContentHeight(float width) =>
            Math.Max(_shapes.Bottom, _items.Select(i => i.Item2 + i.Item3.OuterHeight(width - i.Item1, 0)).DefaultIfEmpty(0).Max());

        internal override void DrawContent(Painter p, float x, float y, float w, float h)
        {
            foreach (var item in _items)
            {
                var b = item.Item3;
                float bw = b.BoxWidth(w - item.Item1);
                b.Draw(p, x + item.Item1 + b.MarginLeft, y + item.Item2 + b.MarginTop, bw, b.BoxHeight(bw, h - item.Item2));
            }
            foreach (var line in _shapes.Lines)
                p.Graphics.DrawLine(Painter.ToPen(line.Pen), x + line.X1, y + line.Y1, x + line.X2, y + line.Y2);
        }
    }

    internal sealed class SegmentElement : MarginBlock, Legacy.Segment.ISegment
    {
        private readonly List<Block> _items = new List<Block>();
        public ContentAlignment Alignment { get; } = new ContentAlignment();

        private T Add<T>(T block) where T : Block { _items.Add(block); return block; }
        public Segment.ISegment AddSegment() => Add(new SegmentElement());
        public ICanvas AddCanvas() => Add(new CanvasElement());
        public ISite AddSite() => Add(new SiteElement());
        public Table.ITable AddTable() => Add(new TableElement());

        internal override float ContentHeight(float width) => Flow.Height(_items, width, 0);
        internal override void DrawContent(Painter p, float x, float y, float w, float h) => Flow.Draw(_items, p, x, y, w, h, Alignment);
    }

    internal sealed class TableElement : MarginBlock, Legacy.Table.ITable
    {
        private readonly List<TableRowElement> _rows = new List<TableRowElement>();
        public Table.ITableRow AddRow() { var row = new TableRowElement(); _rows.Add(row); return row; }

        internal override float ContentHeight(float width) => _rows.Sum(r => r.Margins.Top + r.RowHeight(width) + r.Margins.Bottom);

        internal override void DrawContent(Painter p, float x, float y, float w, float h)
        {
            foreach (var row in _rows)
            {
                y += row.Margins.Top;
                float rh = row.RowHeight(w);
                row.Draw(p, x, y, w, rh);
                y += rh + row.Margins.Bottom;
            }
        }
    }

    internal sealed class TableRowElement : Legacy.Table.ITableRow
    {
        private readonly List<TableCellElement> _cells = new List<TableCellElement>();
        public IHeight Height { get; set; }
        public VerticalMargins Margins { get; set; } = new VerticalMargins();
        public Table.ITableCell AddCell() { var cell = new TableCellElement(); _cells.Add(cell); return cell; }

        // Fixed and relative cells take their own width; the others share what is left.
        private float[] CellWidths(float width)
        {
            var widths = _cells.Select(c => c.Width is FixedWidth || c.Width is RelativeWidth ? c.BoxWidth(width) : -1f).ToArray();
            int free = widths.Count(v => v < 0);
            float rest = width - widths.Where(v => v >= 0).Sum() - _cells.Sum(c => c.MarginLeft + c.MarginRight);
            return widths.Select(v => v >= 0 ? v : Math.Max(0, rest / free)).ToArray();
        }

        internal float RowHeight(float width)
        {
            if (Height is FixedHeight f) return f.Value;
            var widths = CellWidths(width);
            return _cells.Select((c, i) => c.BoxHeight(widths[i], 0)).DefaultIfEmpty(0).Max();
        }

        internal void Draw(Painter p, float x, float y, float w, float h)
        {
            var widths = CellWidths(w);
            for (int i = 0; i < _cells.Count; i++)
            {
                x += _cells[i].MarginLeft;
                _cells[i].Draw(p, x, y, widths[i], h);
                x += widths[i] + _cells[i].MarginRight;
            }
        }
    }

    internal sealed class TableCellElement : Block, Legacy.Table.ITableCell
    {
        private readonly List<Block> _items = new List<Block>();
        public HorizontalMargins Margins { get; set; } = new HorizontalMargins();
        public ContentAlignment Alignment { get; } = new ContentAlignment();
        internal override float MarginLeft => Margins.Left;
        internal override float MarginRight => Margins.Right;

        private T Add<T>(T block) where T : Block { _items.Add(block); return block; }
        public ICanvas AddCanvas() => Add(new CanvasElement());
        public IText AddText() => Add(new TextElement());
        public ISite AddSite() => Add(new SiteElement());
        public Table.ITable AddTable() => Add(new TableElement());

        internal override float ContentHeight(float width) => Flow.Height(_items, width, 0);
        internal override void DrawContent(Painter p, float x, float y, float w, float h) => Flow.Draw(_items, p, x, y, w, h, Alignment);
    }

    internal sealed class GridColumnElement : Grid.IGridColumn
    {
        public IWidth Width { get; set; }
    }

    internal sealed class GridCellElement : Grid.IGridCell
    {
        // Texts, gaps and images in the order added.
        private readonly List<Block> _content = new List<Block>();

        public ContentAlignment Alignment { get; set; } = new ContentAlignment();
        public Borders Borders { get; set; } = new Borders();
        public int ColSpan { get; set; } = 1;
        public int RowSpan { get; set; } = 1;

        private T Add<T>(T block) where T : Block { _content.Add(block); return block; }
        public IText AddText() => Add(new TextElement());
        public IGap AddGap() => Add(new GapElement());
        public IImage AddImage(Image image) => Add(new ImageElement(image));

        internal float ContentHeight(float width) => Flow.Height(_content, width, 0);

        internal void Draw(Painter p, float x, float y, float w, float h)
        {
            Flow.Draw(_content, p, x, y, w, h, Alignment);
            p.DrawBorders(Borders, x, y, w, h);
        }
    }

    internal sealed class GridRowElement : Grid.IGridRow
    {
        internal readonly List<GridCellElement> Cells = new List<GridCellElement>();
        private readonly GridElement _grid;
        internal GridRowElement(GridElement grid) { _grid = grid; }

        public bool KeepSolid { get; set; }
        public Grid.IGridCell AddCell() { var cell = new GridCellElement(); Cells.Add(cell); return cell; }

        // Size of the row at the width the grid was last laid out in.
        public System.Drawing.SizeF Measure()
        {
            var layout = _grid.Arrange(_grid.LastWidth);
            return new System.Drawing.SizeF(_grid.LastWidth, layout.Heights[_grid.Rows.IndexOf(this)]);
        }
    }

    // Columns of set widths; a cell takes the next free column of its row and spans ColSpan columns and RowSpan rows.
    internal sealed class GridElement : Block, Grid.IGrid
    {
        internal readonly List<GridColumnElement> Columns = new List<GridColumnElement>();
        internal readonly List<GridRowElement> Rows = new List<GridRowElement>();
        internal float LastWidth = 500;

        public Grid.IGridColumn AddColumn() { var column = new GridColumnElement(); Columns.Add(column); return column; }
        public Grid.IGridRow AddRow() { var row = new GridRowElement(this); Rows.Add(row); return row; }

        internal sealed class Placement
        {
            internal GridCellElement Cell;
            internal int Row, Column, ColSpan, RowSpan;
        }

        internal sealed class Arrangement
        {
            internal float[] Lefts, Widths, Heights;
            internal List<Placement> Cells = new List<Placement>();
            internal float Right(Placement c) => Lefts[c.Column + c.ColSpan - 1] + Widths[c.Column + c.ColSpan - 1];
        }

        internal Arrangement Arrange(float width)
        {
            var a = new Arrangement { Widths = new float[Columns.Count], Lefts = new float[Columns.Count], Heights = new float[Rows.Count] };
            float used = 0;
            int free = 0;
            for (int i = 0; i < Columns.Count; i++)
            {
                var w = Columns[i].Width;
                if (w is FixedWidth f) a.Widths[i] = f.Value;
                else if (w is RelativeWidth r) a.Widths[i] = width * r.Value / 100f;
                else { a.Widths[i] = -1; free++; }
                if (a.Widths[i] >= 0) used += a.Widths[i];
            }
            for (int i = 0; i < Columns.Count; i++)
            {
                if (a.Widths[i] < 0) a.Widths[i] = Math.Max(0, (width - used) / free);
                a.Lefts[i] = i == 0 ? 0 : a.Lefts[i - 1] + a.Widths[i - 1];
            }

            var taken = new HashSet<long>();
            for (int r = 0; r < Rows.Count; r++)
            {
                int c = 0;
                foreach (var cell in Rows[r].Cells)
                {
                    while (c < Columns.Count && taken.Contains(((long)r << 32) | (uint)c)) c++;
                    if (c >= Columns.Count) break;
                    var pl = new Placement { Cell = cell, Row = r, Column = c, ColSpan = Math.Max(1, Math.Min(cell.ColSpan, Columns.Count - c)), RowSpan = Math.Max(1, Math.Min(cell.RowSpan, Rows.Count - r)) };
                    for (int rr = r; rr < r + pl.RowSpan; rr++)
                        for (int cc = c; cc < c + pl.ColSpan; cc++) taken.Add(((long)rr << 32) | (uint)cc);
                    a.Cells.Add(pl);
                    c += pl.ColSpan;
                }
            }
            foreach (var pl in a.Cells.Where(p => p.RowSpan == 1))
                a.Heights[pl.Row] = Math.Max(a.Heights[pl.Row], pl.Cell.ContentHeight(a.Right(pl) - a.Lefts[pl.Column]));
            foreach (var pl in a.Cells.Where(p => p.RowSpan > 1))
            {
                float need = pl.Cell.ContentHeight(a.Right(pl) - a.Lefts[pl.Column]);
                float have = Enumerable.Range(pl.Row, pl.RowSpan).Sum(i => a.Heights[i]);
                if (need > have) a.Heights[pl.Row + pl.RowSpan - 1] += need - have;
            }
            return a;
        }

        internal override float ContentHeight(float width) => Arrange(width).Heights.Sum();

        internal override void DrawContent(Painter p, float x, float y, float w, float h) => DrawPaged(p, x, y, w, null);

        // Rows go on from page to page; a row that does not fit on the rest of a page starts the next one.
        internal float DrawPaged(Painter p, float x, float y, float w, SectionElement section)
        {
            LastWidth = w;
            var a = Arrange(w);
            var tops = new float[Rows.Count];
            for (int r = 0; r < Rows.Count; r++)
            {
                if (section != null && y + a.Heights[r] > section.ContentBottom && y > section.ContentTop)
                    y = section.NewPage(p);
                tops[r] = y;
                foreach (var pl in a.Cells.Where(c => c.Row == r))
                {
                    float ch = Enumerable.Range(r, pl.RowSpan).Sum(i => a.Heights[i]);
                    pl.Cell.Draw(p, x + a.Lefts[pl.Column], y, a.Right(pl) - a.Lefts[pl.Column], ch);
                }
                y += a.Heights[r];
            }
            return y;
        }
    }

    internal sealed class SectionElement : Legacy.Section.ISection
    {
        private readonly List<Block> _items = new List<Block>();

        public Margins PageMargins { get; set; } = new Margins();
        public Paddings PagePaddings { get; set; } = new Paddings();
        public PageSize PageSize { get; set; } = PageSizes.A4;
        public PageOrientation PageOrientation { get; set; } = PageOrientation.Portrait;

        private T Add<T>(T block) where T : Block { _items.Add(block); return block; }
        public Segment.ISegment AddSegment() => Add(new SegmentElement());
        public ISite AddSite() => Add(new SiteElement());
        public Table.ITable AddTable() => Add(new TableElement());
        public ICanvas AddCanvas() => Add(new CanvasElement());
        public Grid.IGrid AddGrid() => Add(new GridElement());

        internal float ContentTop, ContentBottom;

        internal float NewPage(Painter p)
        {
            float w = PageSize.Width, h = PageSize.Height;
            if (PageOrientation == PageOrientation.Landscape && w < h) { var t = w; w = h; h = t; }
            p.NewPage(w, h);
            ContentTop = PageMargins.Top + PagePaddings.Top;
            ContentBottom = h - PageMargins.Bottom - PagePaddings.Bottom;
            return ContentTop;
        }

        internal void Render(Painter p)
        {
            float y = NewPage(p);
            float x = PageMargins.Left + PagePaddings.Left;
            float w = p.PageWidth - x - PageMargins.Right - PagePaddings.Right;
            float available = ContentBottom - ContentTop;
            foreach (var b in _items)
            {
                if (b is GridElement grid)
                {
                    y = grid.DrawPaged(p, x + b.MarginLeft, y + b.MarginTop, b.BoxWidth(w), this) + b.MarginBottom;
                    continue;
                }
                float bw = b.BoxWidth(w), bh = b.BoxHeight(bw, available);
                if (y + b.MarginTop + bh + b.MarginBottom > ContentBottom && y > ContentTop) y = NewPage(p);
                y += b.MarginTop;
                b.Draw(p, x + b.MarginLeft, y, bw, bh);
                y += bh + b.MarginBottom;
            }
        }
    }
}
