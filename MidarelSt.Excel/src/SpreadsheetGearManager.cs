/*
 * Wraps a SpreadsheetGear workbook behind IExcelManager, keeping one workbook and one current
 * worksheet that most members read or write. The constructor creates a blank workbook and Load
 * replaces it, both making the first sheet current; the Sheet setter and Remove move the current
 * sheet afterwards. Cell, row and column methods take zero-based indexes column first and hand
 * them to SpreadsheetGear row first, or turn them into one-based A1-style text. Styling methods
 * translate this library's enums, or plain ints cast to them, into SpreadsheetGear settings, and
 * GetPrintDocument gathers the visible sheets for printing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SpreadsheetGear;
using System.IO;
using SpreadsheetGear.Shapes;
using System.Drawing;
using System.Drawing.Printing;
using VALRIVIA.Framework.Util;

namespace Midarel.St.Excel
{
    /// <summary>
    /// Wookbookを操作するクラス
    /// </summary>
    public class SpreadsheetGearManager : IExcelManager
    {
        /// <summary>
        /// Extra width in SpreadsheetGear column-width units added after each AutoFit in
        /// AutofitColumn; e.g. a fitted width of 10 becomes 13.
        /// </summary>
        private const int AutofitOffset = 3;
        /// <summary>
        /// Replaced as a whole by Load; every sheet lookup by name or index goes through it.
        /// </summary>
        private IWorkbook _workbook;
        /// <summary>
        /// Target of every cell, range, style and page-setup call; assigned by the constructor,
        /// Load, Remove and the Sheet setter.
        /// </summary>
        private IWorksheet _worksheet;

        /// <summary>
        /// シート枚数を取得
        /// </summary>
        public int MaxSheets
        {
            get
            {
                // Reads the live count, so it reflects Add and Remove at once.
                return _workbook.Worksheets.Count;
            }
        }

        /// <summary>
        /// 列数を取得
        /// </summary>
        public int MaxColumns
        {
            get
            {
                // Cells covers the whole sheet grid, so this is the grid's column count, not the
                // number of columns in use.
                return _worksheet.Cells.ColumnCount;
            }
        }

        /// <summary>
        /// 行数を取得
        /// </summary>
        public int MaxRows
        {
            get
            {
                // As with MaxColumns, this is the row count of the whole grid, not of the used
                // area.
                return _worksheet.Cells.RowCount;
            }
        }


        /// <summary>
        /// アクティブなシートを取得または設定
        /// </summary>
        public object Sheet
        {
            get
            {
                // The getter always returns the sheet name, even when the setter was given an
                // index.
                return _worksheet.Name;
            }
            set
            {
                // A string selects by sheet name and an int by zero-based position; a value of any
                // other type leaves the current sheet unchanged, though it is still selected again
                // below.
                if (value is string)
                {
                    _worksheet = _workbook.Worksheets[(string)value];
                }
                else if (value is int)
                {
                    // The value is unboxed to int, so the Worksheets indexer takes it as a
                    // position; e.g. 0 is the first sheet.
                    _worksheet = _workbook.Worksheets[(int)value];
                }

                // Selects the sheet in the workbook as well as making it current here.
                _worksheet.Select();
            }
        }


        /// <summary>
        /// 印刷設定をSpreadSheetGear形式にして取得
        /// </summary>
        public IExcelPrintOptions PrintOptions
        {
            get
            {
                // Returns null only when there is no current sheet.
                if (_worksheet == null)
                {
                    return null;
                }

                // Each call wraps the current sheet's page setup in a new object, so settings made
                // through it go to the sheet that was current when it was fetched, even if Sheet
                // changes later.
                return new SpreadsheetGearPrintOption(_worksheet.PageSetup);
            }
        }


        /// <summary>
        /// Workbookマネージャクラスのデフォルトコンストラクタ
        /// </summary>
        public SpreadsheetGearManager()
        {
            // Starts from a new blank workbook so callers can write cells without loading a file
            // first.
            _workbook = Factory.GetWorkbook();
            // The first sheet becomes current.
            _worksheet = _workbook.Worksheets[0];
        }


        /// <summary>
        /// Excelファイルを読み込む
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        public void Load(string fileName)
        {
            // Any sheet chosen before is discarded with the old workbook.
            _workbook = Factory.GetWorkbook(fileName);
            // As in the constructor, the first sheet of the loaded file becomes current.
            _worksheet = _workbook.Worksheets[0];
        }


        /// <summary>
        /// Excelファイルを保存する
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        public void Save(string fileName)
        {
            // The extension alone chooses the format; e.g. report.XLSX gives OpenXMLWorkbook, and
            // a name with no extension yields an empty string that GetFormat rejects.
            string extension = Path.GetExtension(fileName);
            FileFormat format = GetFormat(extension);

            _workbook.SaveAs(fileName, format);
        }

        
        /// <summary>
        /// 拡張子からファイル形式に変換する
        /// </summary>
        /// <param name="extension"></param>
        /// <returns></returns>
        private FileFormat GetFormat(string extension)
        {
            // Upper-casing makes the match ignore case, so .xls and .XLS are treated alike;
            // anything else is rejected before SaveAs runs, so no file is written.
            switch (extension.ToUpperInvariant())
            {
                case ".XLS":
                    // Excel8 is the binary .xls format.
                    return FileFormat.Excel8;
                case ".XLSX":
                    // OpenXMLWorkbook is the .xlsx format.
                    return FileFormat.OpenXMLWorkbook;
                default:
                    throw new ArgumentException("対応していない拡張子です。", "extension");
            }
        }

        /// <summary>
        /// シートを追加
        /// </summary>
        /// <param name="name"></param>
        public void Add(string name)
        {
            // The new sheet is not made current; _worksheet still points at the sheet chosen
            // before.
            _workbook.Worksheets.Add().Name = name;
        }

        /// <summary>
        /// シートをコピー
        /// </summary>
        /// <param name="source">コピー元のシート名</param>
        /// <param name="destination">コピー先のシート名</param>
        /// <param name="startColumn"></param>
        /// <param name="startRow"></param>
        /// <param name="finalColumn"></param>
        /// <param name="finalRow"></param>
        public void Copy(string source, string destination, int startColumn, int startRow, int finalColumn, int finalRow)
        {
            // Both sheets are looked up by name and the same rectangle is used on each, so cells
            // land at the same addresses in the destination; Cells takes row first, then column.
            IWorksheet src = _workbook.Worksheets[source];
            IRange srcRange = src.Cells[startRow, startColumn, finalRow, finalColumn];
            IWorksheet dst = _workbook.Worksheets[destination];
            IRange dstRange = dst.Cells[startRow, startColumn, finalRow, finalColumn];
            // The range copy does not carry the sheet's page setup, which is why the print
            // settings are copied one by one after it.
            srcRange.Copy(dstRange);

            // Only margins, fit-to-pages, paper size and orientation are copied: the same settings
            // SpreadsheetGearPrintOption can change.
            dst.PageSetup.LeftMargin = src.PageSetup.LeftMargin;
            dst.PageSetup.TopMargin = src.PageSetup.TopMargin;
            dst.PageSetup.RightMargin = src.PageSetup.RightMargin;
            dst.PageSetup.BottomMargin = src.PageSetup.BottomMargin;
            dst.PageSetup.FitToPages = src.PageSetup.FitToPages;
            dst.PageSetup.FitToPagesWide = src.PageSetup.FitToPagesWide;
            dst.PageSetup.FitToPagesTall = src.PageSetup.FitToPagesTall;
            dst.PageSetup.PaperSize = src.PageSetup.PaperSize;
            dst.PageSetup.Orientation = src.PageSetup.Orientation;
        }

        
        /// <summary>
        /// アクティブなシートを削除する
        /// </summary>
        public void Remove()
        {
            // A workbook must keep at least one sheet, so with one sheet left the call does
            // nothing rather than fail.
            if (_workbook.Worksheets.Count <= 1)
            {
                return;
            }

            // After the delete the first sheet becomes the current one.
            _worksheet.Delete();
            // If the deleted sheet was the first one, the former second sheet now holds index 0.
            _worksheet = _workbook.Worksheets[0];
        }

        
        /// <summary>
        /// シートが存在するか確認
        /// </summary>
        /// <param name="sheetName">シート名</param>
        /// <returns>シートが存在する場合は true を、それ以外の場合は false を返す</returns>
        public bool Exists(string sheetName)
        {
            // Names are compared with ==, so the match is exact and case-sensitive; e.g. Sheet1
            // does not match sheet1.
            for (int i = 0; i < _workbook.Worksheets.Count; i++)
            {
                if (_workbook.Worksheets[i].Name == sheetName)
                {
                    return true;
                }
            }

            // Reached after every sheet was checked without a match, including for an empty
            // workbook loop.
            return false;
        }


        /// <summary>
        /// 値を取得する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <returns>取得した値</returns>
        public object GetValue(int columnIndex, int rowIndex)
        {
            // Arguments arrive column first but Cells takes row first; the cell's raw value is
            // returned, not its formatted text.
            return _worksheet.Cells[rowIndex, columnIndex].Value;
        }


        /// <summary>
        /// 文字列を出力する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <param name="value">値</param>
        public void SetValue(int columnIndex, int rowIndex, object value)
        {
            // Swaps to row-first order for Cells, as GetValue does, and stores the object as
            // given.
            _worksheet.Cells[rowIndex, columnIndex].Value = value;
        }


        /// <summary>
        /// 画像ファイルを指定して、図を出力する
        /// </summary>
        /// <param name="columnIndex">図の左上に配置する列の位置</param>
        /// <param name="rowIndex">図の左上に配置する行の位置</param>
        /// <param name="filePath">画像ファイルのパス</param>
        /// <param name="zoom">1倍の場合は0</param>
        public void SetPicture(int columnIndex, int rowIndex, string filePath, float zoom)
        {
            Image bitmap = null;

            // The file's bytes are read fully into memory, and the stream stays open while the
            // image is used, since an Image built from a stream needs that stream for its
            // lifetime.
            using (MemoryStream ms = new MemoryStream(File.ReadAllBytes(filePath)))
            {
                bitmap = Image.FromStream(ms);
                // Placement and sizing are done by the Image overload; the bitmap is disposed only
                // after it returns.
                SetPicture(columnIndex, rowIndex, bitmap, zoom);
                bitmap.Dispose();
            }
        }


        /// <summary>
        /// Image から図を出力する
        /// </summary>
        /// <param name="columnIndex">図の左上に配置する列の位置</param>
        /// <param name="rowIndex">図の左上に配置する行の位置</param>
        /// <param name="bitmap">System.Drawing.Image のインスタンス</param>
        /// <param name="zoom">1倍の場合は0</param>
        public void SetPicture(int columnIndex, int rowIndex, Image bitmap, float zoom)
        {
            //画像をbyte配列化するコンバーターを作る。
            var converter = new ImageConverter();
            // ImageConverter produces the image's encoded bytes, which AddPicture takes in place
            // of an Image.
            byte[] imageByte = converter.ConvertTo(bitmap, typeof(byte[])) as byte[];

            //挿入する座標を作る。
            //座標はポイントで作成
            var windowInfo = _worksheet.WindowInfo;
            // Turns the zero-based column and row into point offsets from the sheet's top-left
            // corner, so the picture's top-left corner sits at that cell.
            var columnPoint = windowInfo.ColumnToPoints(columnIndex);
            var rowPoint = windowInfo.RowToPoints(rowIndex);

            //画像の横幅、高さをセット
            //ピクセルからポイントに変換する
            double width = bitmap.Width * 72d / bitmap.HorizontalResolution;
            // Pixels become points through the image's own DPI: a 96 DPI image 192 by 128 pixels
            // becomes 192 × 72 / 96 = 144 by 96 points.
            double height = bitmap.Height * 72d / bitmap.VerticalResolution;

            //座標、横、高さから、画像の占める領域を作って挿入
            var shape = _worksheet.Shapes.AddPicture(imageByte, columnPoint, rowPoint, width, height);

            //縦横比を固定に変更
            shape.LockAspectRatio = true;

            //ズーム倍率を画像にかける
            if (zoom > 0)
            {
                // With the aspect ratio locked, scaling the width by zoom scales the height with
                // it while the top-left corner stays put; e.g. zoom 0.5 turns 144 by 96 points
                // into 72 by 48. A zoom of 0 or below keeps the original size.
                shape.ScaleWidth(zoom, true, ScaleFrom.ScaleFromTopLeft);
            }

            //線を消しとく。
            shape.Line.Visible = false;
        }


        /// <summary>
        /// シートの表示設定
        /// </summary>
        /// <param name="visible">表示設定</param>
        public void SetSheetVisible(bool visible)
        {
            // Only Visible or Hidden are used; a hidden sheet is later left out by
            // GetPrintDocument.
            _worksheet.Visible = visible ? SheetVisibility.Visible : SheetVisibility.Hidden;
        }


        /// <summary>
        /// 列幅を指定する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        /// <param name="width">幅（単位：ピクセル）</param>
        public void SetColumnWidth(int firstIndex, int lastIndex, float width)
        {
            // Row 0 only names the columns firstIndex through lastIndex; ColumnWidth set on the
            // range applies to each of those whole columns.
            _worksheet.Range[0, firstIndex, 0, lastIndex].Cells.ColumnWidth = width;
        }

        /// <summary>
        /// 行幅を指定する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        /// <param name="height">高さ（単位：ピクセル）</param>
        public void SetRowHeight(int firstIndex, int lastIndex, float height)
        {
            // Likewise column 0 only names the rows; the height applies to each whole row from
            // firstIndex to lastIndex.
            _worksheet.Range[firstIndex, 0, lastIndex, 0].Cells.RowHeight = height;
        }


        /// <summary>
        /// 列の表示状態を得る
        /// </summary>
        /// <param name="columnIndex">列番号</param>
        /// <returns>列の表示状態</returns>
        public bool GetColumnVisible(int columnIndex)
        {
            // ToAlphabet is passed the one-based column number, and the same text on both sides of
            // the colon makes a whole-column reference.
            string column = StringUtils.ToAlphabet(columnIndex + 1);
            string range = string.Format("{0}:{1}", column, column);

            // Hidden is inverted so true means shown.
            return !_worksheet.Cells[range].Columns.Hidden;
        }


        /// <summary>
        /// 指定範囲の列の表示状態を変更する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        /// <param name="visible">表示／非表示</param>
        public void SetColumnVisible(int firstIndex, int lastIndex, bool visible)
        {
            // Both ends go through the same one-based conversion, so columns firstIndex through
            // lastIndex, inclusive, change together.
            string range = string.Format("{0}:{1}", StringUtils.ToAlphabet(firstIndex + 1), StringUtils.ToAlphabet(lastIndex + 1));

            _worksheet.Cells[range].Columns.Hidden = !visible;
        }


        /// <summary>
        /// 指定範囲の行の表示状態を変更する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        /// <param name="visible">表示／非表示</param>
        public void SetRowVisible(int firstIndex, int lastIndex, bool visible)
        {
            // Row references need no letters: zero-based rows 0 to 2 become the range 1:3.
            string range = string.Format("{0}:{1}", firstIndex + 1, lastIndex + 1);

            _worksheet.Cells[range].Rows.Hidden = !visible;
        }


        /// <summary>
        /// 枠線のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="index">適応場所</param>
        /// <param name="style">罫線のスタイル</param>
        /// <param name="color">色コード</param>
        public void SetBoderStyle(string range, BorderLineIndex index, BorderLineStyle style, System.Drawing.Color color)
        {
            // OuterFrame yields four borders and other positions one, so a single call can style a
            // whole frame.
            foreach (IBorder border in GetTargetBorders(range, index))
            {
                // Each case sets only what it needs; cases that set no Weight, such as Dashed,
                // keep the border's current weight, and Hair keeps its current line style.
                switch (style)
                {
                    case BorderLineStyle.None:
                        // 罫線なし
                        border.LineStyle = LineStyle.None;
                        break;
                    case BorderLineStyle.Thin:
                        // 細
                        border.LineStyle = LineStyle.Continuous;
                        border.Weight = BorderWeight.Thin;
                        break;
                    case BorderLineStyle.Medium:
                        // 中
                        border.LineStyle = LineStyle.Continuous;
                        border.Weight = BorderWeight.Medium;
                        break;
                    case BorderLineStyle.Dashed:
                        //細かい点線
                        border.LineStyle = LineStyle.Dash;
                        break;
                    case BorderLineStyle.Dotted:
                        // 点線
                        border.LineStyle = LineStyle.Dot;
                        break;
                    case BorderLineStyle.Thick:
                        // 太
                        border.LineStyle = LineStyle.Continuous;
                        border.Weight = BorderWeight.Thick;
                        break;
                    case BorderLineStyle.Double:
                        // 二重線
                        border.LineStyle = LineStyle.Double;
                        break;
                    case BorderLineStyle.Hair:
                        // 極細
                        border.Weight = BorderWeight.Hairline;
                        break;
                    case BorderLineStyle.MediumDashed:
                        // 中の点線
                        border.LineStyle = LineStyle.Dash;
                        border.Weight = BorderWeight.Medium;
                        break;
                    case BorderLineStyle.DashDot:
                        // 一点鎖線
                        border.LineStyle = LineStyle.DashDot;
                        break;
                    case BorderLineStyle.MediumDashDot:
                        // 中の一点鎖線
                        border.LineStyle = LineStyle.DashDot;
                        border.Weight = BorderWeight.Medium;
                        break;
                    case BorderLineStyle.DashDotDot:
                        // 二点鎖線
                        border.LineStyle = LineStyle.DashDotDot;
                        break;
                    case BorderLineStyle.MediumDashDotDot:
                        // 中の二点鎖線
                        border.LineStyle = LineStyle.DashDotDot;
                        border.Weight = BorderWeight.Medium;
                        break;
                    case BorderLineStyle.SlantedDashDot:
                        // 斜線
                        border.LineStyle = LineStyle.SlantDashDot;
                        break;
                    default:
                        break;
                }

                // The color is applied for every style, None and Default included; ToArgb carries
                // alpha as well as RGB.
                border.Color = SpreadsheetGear.Color.FromArgb(color.ToArgb());
            }
        }


        /// <summary>
        /// 指定された位置の罫線を取得する反復子
        /// </summary>
        /// <param name="range">範囲</param>
        /// <param name="index">位置指定</param>
        /// <returns>指定された罫線</returns>
        private IEnumerable<IBorder> GetTargetBorders(string range, BorderLineIndex index)
        {
            // As an iterator, this lookup and the argument check below run only when the caller
            // starts enumerating, not when the method is called.
            IRange area = _worksheet.Range[range];

            switch (index)
            {
                case BorderLineIndex.DiagonalDown:
                    yield return area.Borders[BordersIndex.DiagonalDown];
                    break;
                case BorderLineIndex.DiagonalUp:
                    yield return area.Borders[BordersIndex.DiagonalUp];
                    break;
                case BorderLineIndex.EdgeBottom:
                    yield return area.Borders[BordersIndex.EdgeBottom];
                    break;
                case BorderLineIndex.EdgeLeft:
                    yield return area.Borders[BordersIndex.EdgeLeft];
                    break;
                case BorderLineIndex.EdgeRight:
                    yield return area.Borders[BordersIndex.EdgeRight];
                    break;
                case BorderLineIndex.EdgeTop:
                    yield return area.Borders[BordersIndex.EdgeTop];
                    break;
                case BorderLineIndex.InsideHorizontal:
                    yield return area.Borders[BordersIndex.InsideHorizontal];
                    break;
                case BorderLineIndex.InsideVertical:
                    yield return area.Borders[BordersIndex.InsideVertical];
                    break;
                case BorderLineIndex.OuterFrame:
                    // The four outer edges are yielded left, top, right, then bottom.
                    yield return area.Borders[BordersIndex.EdgeLeft];
                    yield return area.Borders[BordersIndex.EdgeTop];
                    yield return area.Borders[BordersIndex.EdgeRight];
                    yield return area.Borders[BordersIndex.EdgeBottom];
                    break;
                default:
                    // Reached for a cast value outside the enum; the exception surfaces during the
                    // foreach in SetBoderStyle.
                    throw new ArgumentException("罫線の位置が不正です。", "index");
            }
        }


        /// <summary>
        /// 背景のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="pattern">塗りつぶしのスタイル</param>
        /// <param name="color">色コード</param>
        public void SetBackColor(string range, int pattern, System.Drawing.Color color)
        {
            // Interior holds the fill color and pattern for the whole range.
            IInterior interior = _worksheet.Range[range].Interior;
            interior.Color = SpreadsheetGear.Color.FromArgb(color.ToArgb());

            // pattern arrives as an int and is cast; values with no case, such as -1 for Default,
            // leave the pattern as it was.
            switch ((FillPatternStyle)pattern)
            {
                case FillPatternStyle.None:
                    interior.Pattern = Pattern.None;
                    break;
                case FillPatternStyle.Solid:
                    interior.Pattern = Pattern.Solid;
                    break;
                case FillPatternStyle.Gray50percent:
                    interior.Pattern = Pattern.Gray50;
                    break;
                case FillPatternStyle.Gray75percent:
                    interior.Pattern = Pattern.Gray75;
                    break;
                case FillPatternStyle.Gray25percent:
                    interior.Pattern = Pattern.Gray25;
                    break;
                case FillPatternStyle.HorizontalStripe:
                    interior.Pattern = Pattern.HorizontalStripe;
                    break;
                case FillPatternStyle.VerticalStripe:
                    interior.Pattern = Pattern.VerticalStripe;
                    break;
                case FillPatternStyle.ReverseDiagonalStripe:
                    interior.Pattern = Pattern.ReverseDiagonalStripe;
                    break;
                case FillPatternStyle.DiagonalStripe:
                    interior.Pattern = Pattern.DiagonalStripe;
                    break;
                case FillPatternStyle.DiagonalCrosshatch:
                    interior.Pattern = Pattern.DiagonalCrosshatch;
                    break;
                case FillPatternStyle.ThickDiagonalCrosshatch:
                    interior.Pattern = Pattern.ThickDiagonalCrosshatch;
                    break;
                case FillPatternStyle.ThinHorizontalStripe:
                    interior.Pattern = Pattern.ThinHorizontalStripe;
                    break;
                case FillPatternStyle.ThinVerticalStripe:
                    interior.Pattern = Pattern.ThinVerticalStripe;
                    break;
                case FillPatternStyle.ThinReverseDiagonalStripe:
                    interior.Pattern = Pattern.ThinReverseDiagonalStripe;
                    break;
                case FillPatternStyle.ThinDiagonalStripe:
                    interior.Pattern = Pattern.ThinDiagonalStripe;
                    break;
                case FillPatternStyle.ThinHorizontalCrosshatch:
                    interior.Pattern = Pattern.ThinHorizontalCrosshatch;
                    break;
                case FillPatternStyle.ThinDiagonalCrosshatch:
                    interior.Pattern = Pattern.ThinDiagonalCrosshatch;
                    break;
                case FillPatternStyle.Gray12percent:
                    interior.Pattern = Pattern.Gray12;
                    break;
                case FillPatternStyle.Gray6percent:
                    interior.Pattern = Pattern.Gray6;
                    break;
                default:
                    break;
            }

            // The pattern color gets the same value as the interior color, so both layers of a
            // pattern share one color.
            interior.PatternColor = SpreadsheetGear.Color.FromArgb(color.ToArgb());
        }


        /// <summary>
        /// 文字のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="family">フォント</param>
        /// <param name="bold">太字</param>
        /// <param name="size">フォントサイズ</param>
        /// <param name="color">色コード</param>
        public void SetFontStyle(string range, string family, bool bold, float size, System.Drawing.Color color)
        {
            // All four properties are set on every call, so changing only the size still means
            // passing the name, weight and color again.
            IFont font = _worksheet.Range[range].Font;
            font.Name = family;
            font.Size = size;
            font.Bold = bold;
            font.Color = SpreadsheetGear.Color.FromArgb(color.ToArgb());
        }


        /// <summary>
        /// 文字のセルの配置を指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="horizontal">横位置</param>
        /// <param name="vertical">縦位置</param>
        public void SetAlignment(string range, int horizontal, int vertical)
        {
            IRange area = _worksheet.Range[range];

            // Both ints are cast to this library's enums; Default (-1) or any value with no case
            // leaves that direction's alignment unchanged, so one direction can be set alone.
            switch ((HorizontalCellAlignment)horizontal)
            {
                case HorizontalCellAlignment.General:
                    area.HorizontalAlignment = HAlign.General;
                    break;
                case HorizontalCellAlignment.Left:
                    area.HorizontalAlignment = HAlign.Left;
                    break;
                case HorizontalCellAlignment.Center:
                    area.HorizontalAlignment = HAlign.Center;
                    break;
                case HorizontalCellAlignment.Right:
                    area.HorizontalAlignment = HAlign.Right;
                    break;
                case HorizontalCellAlignment.Fill:
                    area.HorizontalAlignment = HAlign.Fill;
                    break;
                case HorizontalCellAlignment.Justify:
                    area.HorizontalAlignment = HAlign.Justify;
                    break;
                case HorizontalCellAlignment.CenterAcrossSelection:
                    area.HorizontalAlignment = HAlign.CenterAcrossSelection;
                    break;
                case HorizontalCellAlignment.Distributed:
                    area.HorizontalAlignment = HAlign.Distributed;
                    break;
            }

            // Vertical values start at 0 for Top, unlike horizontal ones, where 0 is General.
            switch ((VerticalCellAlignment)vertical)
            {
                case VerticalCellAlignment.Top:
                    area.VerticalAlignment = VAlign.Top;
                    break;
                case VerticalCellAlignment.Center:
                    area.VerticalAlignment = VAlign.Center;
                    break;
                case VerticalCellAlignment.Bottom:
                    area.VerticalAlignment = VAlign.Bottom;
                    break;
                case VerticalCellAlignment.Justify:
                    area.VerticalAlignment = VAlign.Justify;
                    break;
                case VerticalCellAlignment.Distributed:
                    area.VerticalAlignment = VAlign.Distributed;
                    break;
            }
        }

        /// <summary>
        /// 指定されたセル範囲内の文字列を折り返して全体を表示する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="wrapText">設定値</param>
        public void SetWrapText(string range, bool wrapText)
        {
            // Turning wrapping on lets long text break onto more lines inside the cell.
            _worksheet.Range[range].WrapText = wrapText;
        }

        /// <summary>
        /// 指定されたセル範囲の文字サイズを変更して、全体を表示する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="shrinkToFit">設定値</param>
        public void SetShrinkToFit(string range, bool shrinkToFit)
        {
            // Turning this on shrinks the displayed text to the cell width instead of wrapping it.
            _worksheet.Range[range].ShrinkToFit = shrinkToFit;
        }

        /// <summary>
        /// 指定されたセルに文字及びハイパーリンクを出力する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <param name="value">文字列</param>
        /// <param name="address">リンク先</param>
        public void SetHyperlinks(int columnIndex, int rowIndex, object value, string address)
        {
            // The cell is passed row first; the shown text is value.ToString(), so a null value
            // throws, and the two null arguments leave sub-address and screen tip unset.
            _worksheet.Hyperlinks.Add(_worksheet.Cells[rowIndex, columnIndex], address, null, null, value.ToString());
        }

        /// <summary>
        /// 指定されたセル範囲の書式を指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="formatString">書式文字列</param>
        public void SetFormatString(string range, string formatString)
        {
            // Takes an Excel number-format string, e.g. 0.00 or #,##0.
            _worksheet.Range[range].NumberFormat = formatString;
        }

        /// <summary>
        /// 指定されたセルを改ページに指定する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <param name="type">0：None 、1：Manual 、2：Automatic </param>
        public void SetPageBreak(int columnIndex, int rowIndex, int type)
        {
            // type is cast straight to SpreadsheetGear's PageBreak with no range check.
            _worksheet.Cells[rowIndex, columnIndex].PageBreak = (SpreadsheetGear.PageBreak)type;
        }


        /// <summary>
        /// 指定されたセル範囲を結合する
        /// </summary>
        /// <param name="range">指定範囲</param>
        public void MergeRange(string range)
        {
            IRange area = _worksheet.Range[range];

            try
            {
                // Any exception from Merge is swallowed, so the caller is not told when a merge
                // does not happen.
                area.Merge();
            }
            catch (Exception)
            {
            }
        }


        /// <summary>
        /// 指定された範囲の列幅を自動調整する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        public void AutofitColumn(int firstIndex, int lastIndex)
        {
            // Each column is fitted in its own pass, firstIndex to lastIndex inclusive; when
            // lastIndex is below firstIndex nothing happens.
            for (int colIndex = firstIndex; colIndex <= lastIndex; colIndex++)
            {
                // 列を指定するレンジ式
                string columnWork = string.Format("{0}:{0}", StringUtils.ToAlphabet(colIndex + 1));
                IRange columns = _worksheet.Range[columnWork].Columns;

                // 非表示状態を保持し、幅を自動調整した後に非表示状態を戻す
                bool hidden = columns.Hidden;
                columns.AutoFit();
                // Widens the fitted width by AutofitOffset; e.g. a fitted width of 10 becomes 13.
                columns.ColumnWidth += AutofitOffset;
                columns.Hidden = hidden;
            }
        }


        /// <summary>
        /// 指定された範囲の行幅を自動調整する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        public void AutofitRow(int firstIndex, int lastIndex)
        {
            // As in AutofitColumn, the upper bound is inclusive: rows firstIndex through lastIndex are fitted.
            for (int rowIndex = firstIndex; rowIndex <= lastIndex; rowIndex++)
            {
                // 行を指定するレンジ式
                string rowWork = string.Format("{0}:{0}", (rowIndex + 1));
                IRange rows = _worksheet.Range[rowWork].Rows;

                // 非表示状態を保持し、幅を自動調整した後に非表示状態を戻す
                bool hidden = rows.Hidden;
                // Rows get no extra offset, unlike columns in AutofitColumn.
                rows.AutoFit();
                rows.Hidden = hidden;
            }
        }


        /// <summary>
        /// Excel形式で印刷するのに必要なPrintDocumentを取得する
        /// </summary>
        /// <returns>PrintDocument</returns>
        public PrintDocument GetPrintDocument()
        {
            List<IPrintable> sheetList = new List<IPrintable>();  // 印刷対象のシートを保持するリスト
            // Sheets are taken in workbook order, which becomes the print order; the foreach casts
            // each sheet to IWorksheet.
            foreach (IWorksheet sheet in _workbook.Sheets)
            {
                // 非表示のシートは印刷対象としない
                if (sheet.Visible == SheetVisibility.Visible)
                {
                    sheetList.Add(sheet);
                }
            }

            // 印刷対象のシートを指定して PrintDocument オブジェクトを取得
            return new SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(sheetList);
        }
    }
}
