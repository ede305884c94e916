// Stand-in for the older Infragistics.Documents.Report and Infragistics.Documents.Graphics namespaces (the same report model).
// Each interface extends, and each class derives from, its current counterpart, and every element implements the older
// interface too, so values pass freely between code written for either.
namespace Infragistics.Documents.Report
{
    public class Report : Reports.Report.Report
    {
        /// <summary>
        /// The format argument is ignored in this stub and the report is always written as PDF,
        /// unlike Infragistics, whose Publish writes in the format it is given.
        /// </summary>
        public void Publish(string fileName, FileFormat format) => Publish(fileName, Reports.Report.FileFormat.PDF);
    }

    public enum FileFormat { PDF }

    public interface ISite : Reports.Report.ISite { }
    public interface ICanvas : Reports.Report.ICanvas { }
    public interface IImage : Reports.Report.IImage { }

    public class FixedWidth : Reports.Report.FixedWidth { public FixedWidth(float value) : base(value) { } }
    public class FixedHeight : Reports.Report.FixedHeight { public FixedHeight(float value) : base(value) { } }
}

namespace Infragistics.Documents.Report.Section
{
    public interface ISection : Reports.Report.Section.ISection { }
}

namespace Infragistics.Documents.Report.Segment
{
    public interface ISegment : Reports.Report.Segment.ISegment { }
}

namespace Infragistics.Documents.Report.Shapes
{
    public interface IShapes : Reports.Report.Shapes.IShapes { }
}

namespace Infragistics.Documents.Report.Table
{
    public interface ITable : Reports.Report.Table.ITable { }
    public interface ITableRow : Reports.Report.Table.ITableRow { }
    public interface ITableCell : Reports.Report.Table.ITableCell { }
}

namespace Infragistics.Documents.Report.Text
{
    public interface IText : Reports.Report.Text.IText { }
}

namespace Infragistics.Documents.Graphics
{
    public class Color : Reports.Graphics.Color { public Color(System.Drawing.Color color) : base(color) { } }
    public class SolidColorBrush : Reports.Graphics.SolidColorBrush { public SolidColorBrush(Color color) : base(color) { } }
    public class Pen : Reports.Graphics.Pen { public Pen(Color color) : base(color) { } }
    public class Font : Reports.Graphics.Font { public Font(string name, float size) : base(name, size) { } }
    public class Image : Reports.Graphics.Image { public Image(System.Drawing.Image image) : base(image) { } }
    public enum DashStyle : byte { Solid = 0, Dash = 1, Dot = 2, DashDot = 3, DashDotDot = 4 }
}
