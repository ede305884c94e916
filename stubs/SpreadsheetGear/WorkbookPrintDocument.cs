// Stand-in for SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument: a plain renderer that prints the sheets' cell text, borders and pictures page by page.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using NPOI.SS.UserModel;

namespace SpreadsheetGear.Drawing.Printing
{
    public class WorkbookPrintDocument : PrintDocument
    {
        private readonly List<Worksheet> _sheets;
        private readonly Dictionary<string, Font> _fonts = new Dictionary<string, Font>();
        private int _sheet;
        private int _row;

        public WorkbookPrintDocument(IEnumerable<IPrintable> sheets)
        {
            _sheets = sheets.Cast<Worksheet>().ToList();
        }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            _sheet = 0;
            _row = 0;
            base.OnBeginPrint(e);
        }

        protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
        {
            if (_sheet < _sheets.Count) e.PageSettings.Landscape = _sheets[_sheet].Sheet.PrintSetup.Landscape;
            base.OnQueryPageSettings(e);
        }

        /// <summary>Draws rows of the current sheet until the page is full or a manual break is reached.</summary>
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            if (_sheet >= _sheets.Count)
            {
                e.HasMorePages = false;
                return;
            }
            var ws = _sheets[_sheet];
            var sheet = ws.Sheet;
            var g = e.Graphics;
            // Mono's printer page (a PostScript graphics, whose visible bounds are left empty) takes the Display unit as the
            // point; drawn in points with the hundredths of an inch scaled to them, the page comes out as the preview shows it.
            if (g.VisibleClipBounds.IsEmpty && g.PageUnit == GraphicsUnit.Display)
            {
                g.PageUnit = GraphicsUnit.Point;
                g.ScaleTransform(0.72f, 0.72f, System.Drawing.Drawing2D.MatrixOrder.Append);
            }
            // The page is drawn in hundredths of an inch; sheet sizes are in points.
            float scale = 100f / 72;
            // Mono lays a landscape sheet's margins on a page it keeps upright (in print and preview); the sheet is drawn within that page.
            var margin = e.MarginBounds.Right > e.PageBounds.Right ? new Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Height, e.MarginBounds.Width) : e.MarginBounds;
            float left = margin.Left, top = margin.Top, right = margin.Right, bottom = margin.Bottom;
            int lastColumn = Enumerable.Range(0, sheet.LastRowNum + 1).Select(r => sheet.GetRow(r)).Where(r => r != null).Select(r => (int)r.LastCellNum).DefaultIfEmpty(0).Max();
            var formatter = new DataFormatter();
            var evaluator = ws.Book.Book.GetCreationHelper().CreateFormulaEvaluator();
            // The sheet prints down to its last row of cells or the last row a picture starts in.
            var pictures = Converter.Pictures(sheet);
            int lastRow = System.Math.Max(sheet.LastRowNum, pictures.Select(p => p.ClientAnchor.Row1).DefaultIfEmpty(0).Max());
            // A sheet set to fit its width to pages is shrunk until its columns and pictures fit the page's width.
            if (sheet.FitToPage && sheet.PrintSetup.FitWidth > 0)
            {
                double width = System.Math.Max(ws.ColumnToPoints(lastColumn), pictures.Select(p => Points(ws, p.ClientAnchor.Col2, p.ClientAnchor.Dx2, true)).DefaultIfEmpty(0).Max());
                if (width > 0) scale = System.Math.Min(scale, (float)((right - left) / width));
            }
            float y = top;
            int first = _row;
            while (_row <= lastRow)
            {
                float height = (float)ws.RowPoints(_row) * scale;
                if (y > top && (y + height > bottom || (_row > 0 && sheet.IsRowBroken(_row - 1)))) break;
                float x = left;
                for (int c = 0; c < lastColumn && x < right; c++)
                {
                    float width = (float)ws.ColumnPoints(c) * scale;
                    var cell = ws.Cell(_row, c, false);
                    if (cell != null && width > 0 && height > 0) DrawCell(g, cell, formatter.FormatCellValue(cell, evaluator), new RectangleF(x, y, width, height), scale * 0.72f);
                    x += width;
                }
                y += height;
                _row++;
            }
            // Pictures whose anchor starts on this page are drawn there whole, at the place and size of their anchor.
            float origin = top - (float)ws.RowToPoints(first) * scale;
            foreach (var picture in pictures.Where(p => p.ClientAnchor.Row1 >= first && p.ClientAnchor.Row1 < _row))
            {
                var a = picture.ClientAnchor;
                using (var image = Image.FromStream(new MemoryStream(picture.PictureData.Data)))
                {
                    g.DrawImage(image, RectangleF.FromLTRB(left + (float)Points(ws, a.Col1, a.Dx1, true) * scale, origin + (float)Points(ws, a.Row1, a.Dy1, false) * scale,
                        left + (float)Points(ws, a.Col2, a.Dx2, true) * scale, origin + (float)Points(ws, a.Row2, a.Dy2, false) * scale));
                }
            }
            if (_row > lastRow)
            {
                _sheet++;
                _row = 0;
            }
            e.HasMorePages = _sheet < _sheets.Count;
        }

        /// <summary>Distance in points from the sheet's left (or top) edge to an anchor's column (or row) and offset.</summary>
        private static double Points(Worksheet ws, int index, int offset, bool column)
        {
            return (column ? ws.ColumnToPoints(index) : ws.RowToPoints(index)) + Converter.OffsetPoints(ws, offset, index, column);
        }

        private void DrawCell(Graphics g, ICell cell, string text, RectangleF bounds, float fontScale)
        {
            var style = cell.CellStyle;
            using (var pen = new Pen(System.Drawing.Color.Black, 0.5f))
            {
                if (style.BorderLeft != BorderStyle.None) g.DrawLine(pen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom);
                if (style.BorderTop != BorderStyle.None) g.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
                if (style.BorderRight != BorderStyle.None) g.DrawLine(pen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
                if (style.BorderBottom != BorderStyle.None) g.DrawLine(pen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
            }
            if (text.Length == 0) return;
            var f = style.GetFont(cell.Sheet.Workbook);
            string key = f.FontName + "|" + f.FontHeightInPoints + "|" + f.IsBold + "|" + fontScale;
            Font font;
            if (!_fonts.TryGetValue(key, out font))
            {
                _fonts[key] = font = new Font(f.FontName, (float)f.FontHeightInPoints * fontScale, f.IsBold ? FontStyle.Bold : FontStyle.Regular, GraphicsUnit.Point);
            }
            bool number = cell.CellType == CellType.Numeric || (cell.CellType == CellType.Formula && cell.CachedFormulaResultType == CellType.Numeric);
            using (var format = new StringFormat(style.WrapText ? StringFormatFlags.NoClip : StringFormatFlags.NoClip | StringFormatFlags.NoWrap) { LineAlignment = StringAlignment.Center })
            {
                format.Alignment = style.Alignment == HorizontalAlignment.Center ? StringAlignment.Center
                    : style.Alignment == HorizontalAlignment.Right || (style.Alignment == HorizontalAlignment.General && number) ? StringAlignment.Far : StringAlignment.Near;
                g.DrawString(text, font, Brushes.Black, bounds, format);
            }
        }

        protected override void OnEndPrint(PrintEventArgs e)
        {
            foreach (var font in _fonts.Values) font.Dispose();
            _fonts.Clear();
            base.OnEndPrint(e);
        }
    }
}
