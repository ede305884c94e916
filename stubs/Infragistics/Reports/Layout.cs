// Stand-in for Infragistics.Documents.Reports.Report: the report root and the size, spacing, border and alignment values of its elements.
using Infragistics.Documents.Reports.Graphics;

namespace Infragistics.Documents.Reports.Report
{
    public interface IWidth { }
    public interface IHeight { }

    public class FixedWidth : IWidth { public FixedWidth(float value) { Value = value; } public float Value { get; } }
    // A share of the parent's width in percent.
    public class RelativeWidth : IWidth { public RelativeWidth(float value) { Value = value; } public float Value { get; } }
    // All of the width left over by the other columns or cells.
    public sealed class MaxWidth : IWidth { public static readonly MaxWidth Instance = new MaxWidth(); private MaxWidth() { } }
    public class FixedHeight : IHeight { public FixedHeight(float value) { Value = value; } public float Value { get; } }
    // A share of the parent's height in percent.
    public class RelativeHeight : IHeight { public RelativeHeight(float value) { Value = value; } public float Value { get; } }

    public class Margins
    {
        public Margins() { }
        public Margins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
        public float All { set { Left = Right = Top = Bottom = value; } }
    }

    public class HorizontalMargins
    {
        public HorizontalMargins() { }
        public HorizontalMargins(float left, float right) { Left = left; Right = right; }
        public float Left { get; set; }
        public float Right { get; set; }
    }

    public class VerticalMargins
    {
        public VerticalMargins() { }
        public VerticalMargins(float top, float bottom) { Top = top; Bottom = bottom; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }

    public class Paddings
    {
        public Paddings() { }
        public Paddings(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }

    // Each side is a pen; a side left Nothing is not drawn.
    public class Borders
    {
        public Borders() { }
        public Borders(Pen pen) { Left = Right = Top = Bottom = pen; }
        public Pen Left { get; set; }
        public Pen Right { get; set; }
        public Pen Top { get; set; }
        public Pen Bottom { get; set; }
    }

    // Page sizes are in points (1/72 inch).
    public class PageSize
    {
        public PageSize(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
    }

    public static class PageSizes
    {
        public static PageSize A3 => new PageSize(841.89f, 1190.55f);
        public static PageSize A4 => new PageSize(595.28f, 841.89f);
        public static PageSize A5 => new PageSize(419.53f, 595.28f);
        public static PageSize Executive => new PageSize(522f, 756f);
    }

    // Same values as the drawing settings' own orientation (landscape 0, portrait 1).
    public enum PageOrientation { Landscape = 0, Portrait = 1 }

    public enum Alignment { Left, Center, Right, Top, Middle, Bottom }

    public class ContentAlignment
    {
        public ContentAlignment() : this(Alignment.Left, Alignment.Top) { }
        public ContentAlignment(Alignment horizontal, Alignment vertical) { Horizontal = horizontal; Vertical = vertical; }
        public Alignment Horizontal { get; set; }
        public Alignment Vertical { get; set; }
    }

    public class TextAlignment : ContentAlignment
    {
        public TextAlignment(Alignment horizontal, Alignment vertical) : base(horizontal, vertical) { }
    }

    public enum FileFormat { PDF }

    public class ReportInfo
    {
        public string Title { get; set; }
        public string Author { get; set; }
        public string Creator { get; set; }
        public string Copyright { get; set; }
    }

    public class Report
    {
        internal readonly System.Collections.Generic.List<SectionElement> Sections = new System.Collections.Generic.List<SectionElement>();

        public ReportInfo Info { get; } = new ReportInfo();

        // Each section starts on a new page.
        public Section.ISection AddSection()
        {
            var section = new SectionElement();
            Sections.Add(section);
            return section;
        }

        /// <summary>
        /// In this stub the format argument is ignored and the report is always handed to
        /// PdfWriter.Write, unlike the library's Publish, which writes the file in the format asked
        /// for.
        /// </summary>
        public void Publish(string fileName, FileFormat format) => PdfWriter.Write(this, fileName);
    }
}
