// Stand-in for Infragistics.Documents.Reports.Graphics: colours, brushes, pens, fonts and images of the report model.
using System.IO;

namespace Infragistics.Documents.Reports.Graphics
{
    public class Color
    {
        public Color(System.Drawing.Color color) { Value = color; }
        internal System.Drawing.Color Value { get; }
    }

    public abstract class Brush
    {
        internal abstract System.Drawing.Color BrushColor { get; }
    }

    public class SolidColorBrush : Brush
    {
        public SolidColorBrush(Color color) { Color = color; }
        public Color Color { get; set; }
        internal override System.Drawing.Color BrushColor => Color?.Value ?? System.Drawing.Color.Black;
    }

    public enum DashStyle : byte { Solid = 0, Dash = 1, Dot = 2, DashDot = 3, DashDotDot = 4 }

    public class Pen
    {
        public Pen(Color color) : this(color, 1f, DashStyle.Solid) { }
        public Pen(Color color, float width, DashStyle style) { Color = color; Width = width; Style = style; }
        // A drawing pen's colour, width and dash pattern are taken over.
        public Pen(System.Drawing.Pen pen) : this(new Color(pen.Color), pen.Width, ToStyle(pen.DashStyle)) { }

        public Color Color { get; set; }
        public float Width { get; set; }
        public DashStyle Style { get; set; }

        private static DashStyle ToStyle(System.Drawing.Drawing2D.DashStyle style)
        {
            switch (style)
            {
                case System.Drawing.Drawing2D.DashStyle.Dash: return DashStyle.Dash;
                case System.Drawing.Drawing2D.DashStyle.Dot: return DashStyle.Dot;
                case System.Drawing.Drawing2D.DashStyle.DashDot: return DashStyle.DashDot;
                case System.Drawing.Drawing2D.DashStyle.DashDotDot: return DashStyle.DashDotDot;
                default: return DashStyle.Solid;
            }
        }
    }

    [System.Flags]
    public enum FontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }

    public class FontPreferences
    {
        // Embedding of a subset only; the PDF writer always embeds the glyphs used.
        public bool Subset { get; set; }
    }

    public class Font
    {
        public Font(string name, float size) : this(name, size, FontStyle.Regular) { }
        public Font(string name, float size, FontStyle style) { Name = name; Size = size; Style = style; }
        public string Name { get; }
        public float Size { get; }
        public FontStyle Style { get; }
        public FontPreferences Preferences { get; } = new FontPreferences();
    }

    public class Image
    {
        // The picture is copied as PNG at once, so the caller may dispose its image afterwards.
        public Image(System.Drawing.Image image)
        {
            Width = image.Width;
            Height = image.Height;
            using (var stream = new MemoryStream())
            {
                image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                Data = stream.ToArray();
            }
        }
        internal byte[] Data { get; }
        internal int Width { get; }
        internal int Height { get; }
    }
}
