// Stand-in for the PDF output of Infragistics.Documents.Reports: lays the report out page by page and writes it through PDFsharp.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Infragistics.Documents.Reports.Graphics;
using Infragistics.Documents.Reports.Report.Text;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace Infragistics.Documents.Reports.Report
{
    internal static class PdfWriter
    {
        internal static void Write(Report report, string fileName)
        {
            var document = new PdfDocument();
            document.Info.Title = report.Info.Title ?? "";
            document.Info.Author = report.Info.Author ?? "";
            document.Info.Creator = report.Info.Creator ?? "";
            if (!string.IsNullOrEmpty(report.Info.Copyright)) document.Info.Elements.SetString("/Copyright", report.Info.Copyright);
            using (var painter = new Painter(document))
            {
                foreach (var section in report.Sections) section.Render(painter);
            }
            // A PDF file needs at least one page.
            if (document.PageCount == 0) document.AddPage();
            document.Save(fileName);
        }
    }

    internal sealed class Painter : IDisposable
    {
        internal static readonly Font DefaultFont = new Font("Arial", 10);
        private static readonly XGraphics Measurer;
        private static readonly Dictionary<Tuple<string, float, FontStyle>, XFont> Fonts = new Dictionary<Tuple<string, float, FontStyle>, XFont>();
        internal const string CjkPrefix = "cjk:";

        static Painter()
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new FontFiles();
            Measurer = XGraphics.CreateMeasureContext(new XSize(10000, 10000), XGraphicsUnit.Point, XPageDirection.Downwards);
        }

        private readonly PdfDocument _document;
        private readonly Dictionary<Image, XImage> _images = new Dictionary<Image, XImage>();
        internal readonly Stack<XGraphicsState> States = new Stack<XGraphicsState>();
        internal XGraphics Graphics { get; private set; }
        internal float PageWidth { get; private set; }

        internal Painter(PdfDocument document) { _document = document; }

        internal void NewPage(float width, float height)
        {
            Graphics?.Dispose();
            var page = _document.AddPage();
            page.Width = XUnit.FromPoint(width);
            page.Height = XUnit.FromPoint(height);
            PageWidth = width;
            States.Clear();
            Graphics = XGraphics.FromPdfPage(page);
        }

        public void Dispose()
        {
            Graphics?.Dispose();
            foreach (var image in _images.Values) image.Dispose();
        }

        internal static bool HasCjk(string text) => text.Any(IsCjk);
        internal static bool IsCjk(char c) => c > '\u2E7F';

        // Text with Chinese or Japanese letters asks for a font that has them.
        internal static XFont ToFont(Font font, string text = null)
        {
            font = font ?? DefaultFont;
            var name = (text != null && HasCjk(text) ? CjkPrefix : "") + (font.Name ?? DefaultFont.Name);
            var key = Tuple.Create(name, font.Size > 0 ? font.Size : DefaultFont.Size, font.Style);
            lock (Fonts)
            {
                if (!Fonts.TryGetValue(key, out var result))
                {
                    var style = XFontStyleEx.Regular;
                    if ((font.Style & FontStyle.Bold) != 0) style |= XFontStyleEx.Bold;
                    if ((font.Style & FontStyle.Italic) != 0) style |= XFontStyleEx.Italic;
                    if ((font.Style & FontStyle.Underline) != 0) style |= XFontStyleEx.Underline;
                    if ((font.Style & FontStyle.Strikeout) != 0) style |= XFontStyleEx.Strikeout;
                    result = new XFont(key.Item1, key.Item2, style);
                    Fonts.Add(key, result);
                }
                return result;
            }
        }

        private static XColor ToColor(System.Drawing.Color c) => XColor.FromArgb(c.A, c.R, c.G, c.B);

        internal static XBrush ToBrush(Brush brush) => new XSolidBrush(ToColor(brush?.BrushColor ?? System.Drawing.Color.Black));

        internal static XPen ToPen(Pen pen)
        {
            var result = new XPen(ToColor(pen?.Color?.Value ?? System.Drawing.Color.Black), pen?.Width ?? 1);
            switch (pen?.Style ?? DashStyle.Solid)
            {
                case DashStyle.Dash: result.DashStyle = XDashStyle.Dash; break;
                case DashStyle.Dot: result.DashStyle = XDashStyle.Dot; break;
                case DashStyle.DashDot: result.DashStyle = XDashStyle.DashDot; break;
                case DashStyle.DashDotDot: result.DashStyle = XDashStyle.DashDotDot; break;
            }
            return result;
        }

        internal static float Measure(string text, XFont font) { lock (Measurer) return (float)Measurer.MeasureString(text, font).Width; }
        internal static float LineHeight(Font font) => (float)ToFont(font).GetHeight();

        internal void DrawBorders(Borders borders, float x, float y, float w, float h)
        {
            if (borders == null) return;
            if (borders.Top != null) Graphics.DrawLine(ToPen(borders.Top), x, y, x + w, y);
            if (borders.Bottom != null) Graphics.DrawLine(ToPen(borders.Bottom), x, y + h, x + w, y + h);
            if (borders.Left != null) Graphics.DrawLine(ToPen(borders.Left), x, y, x, y + h);
            if (borders.Right != null) Graphics.DrawLine(ToPen(borders.Right), x + w, y, x + w, y + h);
        }

        internal void DrawImage(Image image, float x, float y, float w, float h)
        {
            if (!_images.TryGetValue(image, out var picture))
            {
                picture = XImage.FromStream(new MemoryStream(image.Data));
                _images.Add(image, picture);
            }
            Graphics.DrawImage(picture, x, y, w, h);
        }

        internal struct Run
        {
            internal Run(string text, Style style) { Text = text; Style = style; }
            internal string Text;
            internal Style Style;
        }

        internal sealed class Piece
        {
            internal string Text;
            internal XFont Font;
            internal XBrush Brush;
            internal float Width;
        }

        internal sealed class Line
        {
            internal readonly List<Piece> Pieces = new List<Piece>();
            internal float Width, Height;
        }

        // Breaks the runs into lines no wider than width: at line feeds, after spaces, and between letters that have no spaces,
        // such as Japanese, or inside a word longer than a line.
        internal static List<Line> Wrap(IEnumerable<Run> runs, float width)
        {
            var lines = new List<Line> { new Line() };
            foreach (var run in runs)
            {
                var brush = ToBrush(run.Style?.Brush);
                foreach (var token in Tokens(run.Text.Replace("\r", "")))
                {
                    var font = ToFont(run.Style?.Font, token);
                    float height = (float)font.GetHeight();
                    var line = lines[lines.Count - 1];
                    line.Height = Math.Max(line.Height, height);
                    if (token == "\n") { lines.Add(new Line { Height = height }); continue; }
                    float w = Measure(token, font);
                    if (line.Width + w > width && line.Pieces.Count > 0 && token.Trim().Length > 0)
                    {
                        line = new Line { Height = height };
                        lines.Add(line);
                    }
                    line.Pieces.Add(new Piece { Text = token, Font = font, Brush = brush, Width = w });
                    line.Width += w;
                }
            }
            if (lines.Count == 1 && lines[0].Pieces.Count == 0) return new List<Line>();
            foreach (var line in lines) line.Width = line.Pieces.Sum(p => p.Width);
            return lines;
        }

        private static IEnumerable<string> Tokens(string text)
        {
            int start = 0;
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (c == '\n' || IsCjk(c))
                {
                    if (i > start) yield return text.Substring(start, i - start);
                    yield return c.ToString();
                    start = i + 1;
                }
                else if (c == ' ')
                {
                    yield return text.Substring(start, i - start + 1);
                    start = i + 1;
                }
            }
            if (start < text.Length) yield return text.Substring(start);
        }

        internal void DrawLine(Line line, float x, float y)
        {
            foreach (var piece in line.Pieces)
            {
                Graphics.DrawString(piece.Text, piece.Font, piece.Brush, x, y, XStringFormats.TopLeft);
                x += piece.Width;
            }
        }
    }

    // Finds TrueType files for font families in the system's font folders by file name; a family that is not installed is drawn
    // with a common sans-serif font, or with the font that PDFsharp ships when none is installed. Text with Chinese or Japanese
    // letters takes an installed font that has them first.
    internal sealed class FontFiles : IFontResolver
    {
        private const string Builtin = "*builtin", BuiltinBold = "*builtin-bold";
        private static readonly string[] Fallbacks = { "dejavusans", "liberationsans", "arial", "notosans", "freesans" };
        private static readonly string[] CjkFallbacks = { "msgothic", "yugothr", "ipagp", "ipag", "ipaexg", "droidsansfallbackfull", "droidsansfallback", "simsun", "msyh" };
        private readonly Dictionary<string, string> _files = new Dictionary<string, string>();

        public FontFiles()
        {
            var home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            var folders = new[] { Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts", "/usr/local/share/fonts",
                Path.Combine(home, ".fonts"), Path.Combine(home, ".local/share/fonts") };
            foreach (var folder in folders.Where(f => !string.IsNullOrEmpty(f) && Directory.Exists(f)))
            {
                foreach (var file in Directory.EnumerateFiles(folder, "*.*", SearchOption.AllDirectories)
                                              .Where(f => f.EndsWith(".ttf", StringComparison.OrdinalIgnoreCase)))
                {
                    var key = Normalize(Path.GetFileNameWithoutExtension(file));
                    if (!_files.ContainsKey(key)) _files.Add(key, file);
                }
            }
        }

        private static string Normalize(string name) => new string(name.ToLowerInvariant().Where(char.IsLetterOrDigit).ToArray());

        private string Find(string family, bool bold, bool italic)
        {
            var suffixes = bold && italic ? new[] { "bolditalic", "boldoblique", "bi", "z" }
                : bold ? new[] { "bold", "bd", "b" }
                : italic ? new[] { "italic", "oblique", "i" }
                : new[] { "", "regular", "book", "r" };
            foreach (var suffix in suffixes)
                if (_files.TryGetValue(family + suffix, out var file)) return file;
            return null;
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
        {
            var name = familyName ?? "";
            var families = new[] { Normalize(name) }.Concat(Fallbacks);
            if (name.StartsWith(Painter.CjkPrefix, StringComparison.Ordinal))
                families = CjkFallbacks.Concat(new[] { Normalize(name.Substring(Painter.CjkPrefix.Length)) }).Concat(Fallbacks);
            foreach (var family in families)
            {
                var file = Find(family, bold, italic);
                if (file != null) return new FontResolverInfo(file);
                file = Find(family, false, false);
                if (file != null) return new FontResolverInfo(file, bold, italic);
            }
            if (_files.Count > 0) return new FontResolverInfo(_files.Values.First(), bold, italic);
            return new FontResolverInfo(bold ? BuiltinBold : Builtin, false, italic);
        }

        public byte[] GetFont(string faceName)
        {
            if (faceName == Builtin) return PdfSharp.WPFonts.FontDataHelper.SegoeWP;
            if (faceName == BuiltinBold) return PdfSharp.WPFonts.FontDataHelper.SegoeWPBold;
            return File.ReadAllBytes(faceName);
        }
    }
}
