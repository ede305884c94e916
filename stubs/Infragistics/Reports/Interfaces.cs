// Stand-in for the element interfaces of Infragistics.Documents.Reports.Report (site, canvas, section, segment, shapes, table, grid, text).
using Infragistics.Documents.Reports.Graphics;

namespace Infragistics.Documents.Reports.Report
{
    public interface ISite
    {
        IWidth Width { get; set; }
        IHeight Height { get; set; }
        Margins Margins { get; set; }
        Paddings Paddings { get; set; }
        Borders Borders { get; set; }
        Shapes.IShapes Shapes { get; }
        ISite AddSite(float x, float y);
        ICanvas AddCanvas(float x, float y);
        Text.IText AddText(float x, float y);
        Table.ITable AddTable(float x, float y);
    }

    public class FontMetrics
    {
        internal FontMetrics(float height) { Height = height; }
        public float Height { get; }
    }

    // Coordinates are relative to the canvas box (inside its margins); the canvas clips to that box.
    public interface ICanvas
    {
        IWidth Width { get; set; }
        IHeight Height { get; set; }
        Margins Margins { get; set; }
        Paddings Paddings { get; set; }
        Borders Borders { get; set; }
        Pen Pen { get; set; }
        Brush Brush { get; set; }
        Font Font { get; set; }
        FontMetrics FontMetrics { get; }
        void FillRectangle(float x, float y, float width, float height);
        void DrawImage(Image image, float x, float y, float width, float height);
        void DrawLine(float x1, float y1, float x2, float y2);
        void DrawString(float x, float y, string text);
        float GetCharWidth(char c);
        void SaveState();
        void RestoreState();
        void Translate(float x, float y);
        void Rotate(float x, float y, float angle);
    }

    public interface IImage
    {
        IWidth Width { get; set; }
        IHeight Height { get; set; }
        Margins Margins { get; }
        bool KeepRatio { get; set; }
    }

    public interface IGap
    {
        IHeight Height { get; set; }
    }
}

namespace Infragistics.Documents.Reports.Report.Section
{
    public interface ISection
    {
        Margins PageMargins { get; set; }
        Paddings PagePaddings { get; set; }
        PageSize PageSize { get; set; }
        PageOrientation PageOrientation { get; set; }
        Segment.ISegment AddSegment();
        ISite AddSite();
        Table.ITable AddTable();
        ICanvas AddCanvas();
        Grid.IGrid AddGrid();
    }
}

namespace Infragistics.Documents.Reports.Report.Segment
{
    public interface ISegment
    {
        ContentAlignment Alignment { get; }
        Margins Margins { get; set; }
        Paddings Paddings { get; set; }
        Borders Borders { get; set; }
        ISegment AddSegment();
        ICanvas AddCanvas();
        ISite AddSite();
        Table.ITable AddTable();
    }
}

namespace Infragistics.Documents.Reports.Report.Shapes
{
    public interface ILine
    {
        Pen Pen { get; set; }
        float X1 { get; set; }
        float Y1 { get; set; }
        float X2 { get; set; }
        float Y2 { get; set; }
    }

    public interface IShapes
    {
        ILine AddLine();
    }
}

namespace Infragistics.Documents.Reports.Report.Table
{
    public interface ITable
    {
        IWidth Width { get; set; }
        IHeight Height { get; set; }
        Margins Margins { get; set; }
        Paddings Paddings { get; set; }
        Borders Borders { get; set; }
        ITableRow AddRow();
    }

    public interface ITableRow
    {
        IHeight Height { get; set; }
        VerticalMargins Margins { get; set; }
        ITableCell AddCell();
    }

    public interface ITableCell
    {
        ContentAlignment Alignment { get; }
        IWidth Width { get; set; }
        IHeight Height { get; set; }
        HorizontalMargins Margins { get; set; }
        Paddings Paddings { get; set; }
        Borders Borders { get; set; }
        ICanvas AddCanvas();
        Text.IText AddText();
        ISite AddSite();
        ITable AddTable();
    }
}

namespace Infragistics.Documents.Reports.Report.Grid
{
    public interface IGrid
    {
        IGridColumn AddColumn();
        IGridRow AddRow();
    }

    public interface IGridColumn
    {
        IWidth Width { get; set; }
    }

    // A row is kept on one page; KeepSolid is always honoured.
    public interface IGridRow
    {
        bool KeepSolid { get; set; }
        IGridCell AddCell();
    }

    public interface IGridCell
    {
        ContentAlignment Alignment { get; set; }
        Borders Borders { get; set; }
        int ColSpan { get; set; }
        int RowSpan { get; set; }
        Text.IText AddText();
        IGap AddGap();
        IImage AddImage(Image image);
    }
}

namespace Infragistics.Documents.Reports.Report.Text
{
    public class Style
    {
        public Style(Font font, Brush brush) { Font = font; Brush = brush; }
        public Font Font { get; set; }
        public Brush Brush { get; set; }
    }

    public interface IText
    {
        Style Style { get; set; }
        TextAlignment Alignment { get; set; }
        void AddContent(string text);
        void AddContent(string text, Style style);
    }
}
