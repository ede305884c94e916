// Stand-in for SpreadsheetGear's saving in the other file format: copies an NPOI workbook between .xls and .xlsx.
using System;
using System.Collections.Generic;
using System.Linq;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace SpreadsheetGear
{
    internal static class Converter
    {
        /// <summary>A new workbook in the format with the sheets' cells, formats, sizes, merges, links, print settings and pictures.</summary>
        internal static NPOI.SS.UserModel.IWorkbook Convert(Workbook source, FileFormat format)
        {
            var from = source.Book;
            NPOI.SS.UserModel.IWorkbook to = format == FileFormat.Excel8 ? (NPOI.SS.UserModel.IWorkbook)new HSSFWorkbook() : new XSSFWorkbook();
            var styles = new Dictionary<short, ICellStyle>();
            var fonts = new Dictionary<short, NPOI.SS.UserModel.IFont>();
            int lastColumn = Math.Min(from.SpreadsheetVersion.LastColumnIndex, to.SpreadsheetVersion.LastColumnIndex);
            int lastRow = Math.Min(from.SpreadsheetVersion.LastRowIndex, to.SpreadsheetVersion.LastRowIndex);
            // Only what this loop and CopyPictures copy reaches the new workbook: defined names,
            // cell comments, conditional formats, data validation and charts are left behind,
            // whereas SpreadsheetGear keeps them when it saves in the other format.
            for (int i = 0; i < from.NumberOfSheets; i++)
            {
                var s = from.GetSheetAt(i);
                var t = to.CreateSheet(s.SheetName);
                to.SetSheetHidden(i, from.IsSheetVeryHidden(i) ? SheetState.VeryHidden : from.IsSheetHidden(i) ? SheetState.Hidden : SheetState.Visible);
                t.DefaultRowHeightInPoints = s.DefaultRowHeightInPoints;
                // Column widths and hidden flags are copied for columns 0 to 255 at most, so an
                // .xlsx sheet copied to .xlsx loses them for columns beyond that, which
                // SpreadsheetGear would keep.
                for (int c = 0; c <= Math.Min(255, lastColumn); c++)
                {
                    t.SetColumnWidth(c, s.GetColumnWidth(c));
                    t.SetColumnHidden(c, s.IsColumnHidden(c));
                }
                for (int r = 0; r <= Math.Min(s.LastRowNum, lastRow); r++)
                {
                    var row = s.GetRow(r);
                    if (row == null) continue;
                    var tr = t.CreateRow(r);
                    tr.HeightInPoints = row.HeightInPoints;
                    tr.ZeroHeight = row.ZeroHeight;
                    foreach (var cell in row.Cells.Where(c => c.ColumnIndex <= lastColumn))
                    {
                        var tc = tr.CreateCell(cell.ColumnIndex);
                        ICellStyle style;
                        if (!styles.TryGetValue(cell.CellStyle.Index, out style))
                        {
                            styles[cell.CellStyle.Index] = style = CopyStyle(from, to, cell.CellStyle, fonts);
                        }
                        tc.CellStyle = style;
                        switch (cell.CellType)
                        {
                            // Formula cells get the formula text only; the result the source last
                            // calculated is not carried over with it, unlike a SpreadsheetGear
                            // save, which writes calculated values.
                            case CellType.Formula: tc.SetCellFormula(cell.CellFormula); break;
                            case CellType.Numeric: tc.SetCellValue(cell.NumericCellValue); break;
                            case CellType.String: tc.SetCellValue(cell.StringCellValue); break;
                            case CellType.Boolean: tc.SetCellValue(cell.BooleanCellValue); break;
                            case CellType.Error: tc.SetCellErrorValue(cell.ErrorCellValue); break;
                        }
                        if (cell.Hyperlink != null)
                        {
                            var link = to.GetCreationHelper().CreateHyperlink(cell.Hyperlink.Type);
                            link.Address = cell.Hyperlink.Address;
                            tc.Hyperlink = link;
                        }
                    }
                }
                foreach (var m in s.MergedRegions.Where(m => m.LastRow <= lastRow && m.LastColumn <= lastColumn)) t.AddMergedRegion(m);
                foreach (int b in s.RowBreaks) t.SetRowBreak(b);
                foreach (int b in s.ColumnBreaks) t.SetColumnBreak(b);
                foreach (var m in new[] { MarginType.LeftMargin, MarginType.RightMargin, MarginType.TopMargin, MarginType.BottomMargin }) t.SetMargin(m, s.GetMargin(m));
                t.IsSelected = s.IsSelected;
                t.FitToPage = s.FitToPage;
                t.PrintSetup.FitWidth = s.PrintSetup.FitWidth;
                t.PrintSetup.FitHeight = s.PrintSetup.FitHeight;
                t.PrintSetup.PaperSize = s.PrintSetup.PaperSize;
                t.PrintSetup.Landscape = s.PrintSetup.Landscape;
                CopyPictures(source[i] as Worksheet, t);
            }
            to.SetActiveSheet(from.ActiveSheetIndex);
            return to;
        }

        private static ICellStyle CopyStyle(NPOI.SS.UserModel.IWorkbook from, NPOI.SS.UserModel.IWorkbook to, ICellStyle s, Dictionary<short, NPOI.SS.UserModel.IFont> fonts)
        {
            var t = to.CreateCellStyle();
            t.Alignment = s.Alignment;
            t.VerticalAlignment = s.VerticalAlignment;
            t.WrapText = s.WrapText;
            t.ShrinkToFit = s.ShrinkToFit;
            t.Rotation = s.Rotation;
            t.Indention = s.Indention;
            t.IsLocked = s.IsLocked;
            t.IsHidden = s.IsHidden;
            t.BorderLeft = s.BorderLeft;
            t.BorderTop = s.BorderTop;
            t.BorderRight = s.BorderRight;
            t.BorderBottom = s.BorderBottom;
            t.BorderDiagonal = s.BorderDiagonal;
            t.BorderDiagonalLineStyle = s.BorderDiagonalLineStyle;
            t.FillPattern = s.FillPattern;
            foreach (Slot slot in Enum.GetValues(typeof(Slot)))
            {
                var color = Workbook.GetColor(from, s, slot);
                if (color.HasValue) Workbook.SetColor(to, t, slot, color.Value);
            }
            t.DataFormat = to.CreateDataFormat().GetFormat(s.GetDataFormatString());

            var f = s.GetFont(from);
            NPOI.SS.UserModel.IFont font;
            if (!fonts.TryGetValue(f.Index, out font))
            {
                fonts[f.Index] = font = to.CreateFont();
                font.FontName = f.FontName;
                font.FontHeightInPoints = f.FontHeightInPoints;
                font.IsBold = f.IsBold;
                font.IsItalic = f.IsItalic;
                font.IsStrikeout = f.IsStrikeout;
                font.Underline = f.Underline;
                font.TypeOffset = f.TypeOffset;
                font.Charset = f.Charset;
                var color = Workbook.GetFontColor(from, f);
                if (color.HasValue) Workbook.SetFontColor(to, font, color.Value);
            }
            t.SetFont(font);
            return t;
        }

        /// <summary>Pictures keep their anchor cells; offsets inside the cells are carried over in points.</summary>
        private static void CopyPictures(Worksheet source, ISheet target)
        {
            IDrawing patriarch = null;
            foreach (var picture in Pictures(source.Sheet).ToList())
            {
                var a = picture.ClientAnchor;
                int index = target.Workbook.AddPicture(picture.PictureData.Data, picture.PictureData.PictureType);
                patriarch = patriarch ?? target.CreateDrawingPatriarch();
                var anchor = patriarch.CreateAnchor(
                    Offset(source, a.Dx1, a.Col1, true, target), Offset(source, a.Dy1, a.Row1, false, target),
                    Offset(source, a.Dx2, a.Col2, true, target), Offset(source, a.Dy2, a.Row2, false, target),
                    a.Col1, a.Row1, a.Col2, a.Row2);
                patriarch.CreatePicture(anchor, index);
            }
        }

        /// <summary>The pictures of a sheet's drawing, .xls or .xlsx.</summary>
        internal static IEnumerable<IPicture> Pictures(ISheet sheet)
        {
            var drawing = sheet.DrawingPatriarch;
            return drawing is HSSFPatriarch ? ((HSSFPatriarch)drawing).Children.OfType<IPicture>()
                : drawing is XSSFDrawing ? ((XSSFDrawing)drawing).GetShapes().OfType<IPicture>() : Enumerable.Empty<IPicture>();
        }

        /// <summary>An anchor's offset inside its column (or row), in points.</summary>
        internal static double OffsetPoints(Worksheet source, int offset, int index, bool column)
        {
            double size = column ? source.ColumnPoints(index) : source.RowPoints(index);
            return source.Book.IsXlsx ? offset / 12700d : offset * size / (column ? 1024 : 256);
        }

        private static int Offset(Worksheet source, int offset, int index, bool column, ISheet target)
        {
            double size = column ? source.ColumnPoints(index) : source.RowPoints(index);
            double points = OffsetPoints(source, offset, index, column);
            if (target is XSSFSheet) return (int)Math.Round(points * 12700);
            return size <= 0 ? 0 : (int)Math.Min(column ? 1023 : 255, Math.Round(points / size * (column ? 1024 : 256)));
        }
    }
}
