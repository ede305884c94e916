// Stand-in for SpreadsheetGear's Color, IBorder(s), IInterior, IFont and their enumerations: cell formats written into NPOI cell styles.
using System;
using System.Linq;
using NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    public struct Color
    {
        private readonly int _argb;

        private Color(int argb)
        {
            _argb = argb;
        }

        public byte R { get { return (byte)(_argb >> 16); } }
        public byte G { get { return (byte)(_argb >> 8); } }
        public byte B { get { return (byte)_argb; } }

        public static Color FromArgb(int argb)
        {
            return new Color(argb);
        }

        public int ToArgb()
        {
            return _argb;
        }

        public static implicit operator Color(System.Drawing.Color color)
        {
            return new Color(color.ToArgb());
        }

        public static implicit operator System.Drawing.Color(Color color)
        {
            return System.Drawing.Color.FromArgb(color._argb);
        }
    }

    public enum BordersIndex { DiagonalDown, DiagonalUp, EdgeLeft, EdgeTop, EdgeBottom, EdgeRight, InsideVertical, InsideHorizontal }

    public enum LineStyle { None, Continuous, Dash, Dot, Double, DashDot, DashDotDot, SlantDashDot }

    public enum BorderWeight { Hairline, Thin, Medium, Thick }

    /// <summary>Fill patterns, numbered as in the file formats; both usual names are given for each.</summary>
    public enum Pattern
    {
        None = 0, Solid = 1, Gray50 = 2, Gray75 = 3, Gray25 = 4,
        HorizontalStripe = 5, Horizontal = 5, VerticalStripe = 6, Vertical = 6,
        ReverseDiagonalStripe = 7, Down = 7, DiagonalStripe = 8, Up = 8,
        DiagonalCrosshatch = 9, Checker = 9, ThickDiagonalCrosshatch = 10, SemiGray75 = 10,
        ThinHorizontalStripe = 11, LightHorizontal = 11, ThinVerticalStripe = 12, LightVertical = 12,
        ThinReverseDiagonalStripe = 13, LightDown = 13, ThinDiagonalStripe = 14, LightUp = 14,
        ThinHorizontalCrosshatch = 15, Grid = 15, ThinDiagonalCrosshatch = 16, CrissCross = 16,
        Gray12 = 17, Gray16 = 17, Gray6 = 18, Gray8 = 18
    }

    public interface IBorders
    {
        IBorder this[BordersIndex index] { get; }
    }

    public interface IBorder
    {
        LineStyle LineStyle { get; set; }
        BorderWeight Weight { get; set; }
        Color Color { get; set; }
    }

    public interface IInterior
    {
        Color Color { get; set; }
        Pattern Pattern { get; set; }
        Color PatternColor { get; set; }
    }

    public interface IFont
    {
        string Name { get; set; }
        double Size { get; set; }
        bool Bold { get; set; }
        Color Color { get; set; }
    }

    /// <summary>One edge (or the inner lines, or a diagonal) of a range; line style and weight together make the file's border style.</summary>
    internal sealed class Border : IBorder
    {
        private readonly Range _range;
        private readonly BordersIndex _index;

        internal Border(Range range, BordersIndex index)
        {
            _range = range;
            _index = index;
        }

        private Slot Side
        {
            get
            {
                switch (_index)
                {
                    case BordersIndex.EdgeLeft: return Slot.Left;
                    case BordersIndex.EdgeTop: return Slot.Top;
                    case BordersIndex.EdgeRight:
                    case BordersIndex.InsideVertical: return Slot.Right;
                    case BordersIndex.EdgeBottom:
                    case BordersIndex.InsideHorizontal: return Slot.Bottom;
                    default: return Slot.Diagonal;
                }
            }
        }

        private BorderDiagonal Direction
        {
            get { return _index == BordersIndex.DiagonalDown ? BorderDiagonal.Backward : BorderDiagonal.Forward; }
        }

        /// <summary>Applies a change to each cell that carries this border.</summary>
        private void Apply(string key, Action<ICellStyle> change)
        {
            var r = _range;
            int r1 = r.Row1, r2 = r.Row2, c1 = r.Col1, c2 = r.Col2;
            switch (_index)
            {
                case BordersIndex.EdgeLeft: c2 = c1; break;
                case BordersIndex.EdgeRight: c1 = c2; break;
                case BordersIndex.EdgeTop: r2 = r1; break;
                case BordersIndex.EdgeBottom: r1 = r2; break;
                case BordersIndex.InsideVertical: c2--; break;
                case BordersIndex.InsideHorizontal: r2--; break;
            }
            new Range(r.Sheet, r1, c1, r2, c2).Restyle(_index + key, change);
        }

        private BorderStyle Current
        {
            get
            {
                var s = _range.Sheet.Cell(_range.Row1, _range.Col1, false);
                return s == null ? BorderStyle.None : Get(s.CellStyle, Side);
            }
        }

        public LineStyle LineStyle
        {
            get { return Split(Current).Item1; }
            set { Apply(":ls=" + value, s => Set(s, Compose(value, Split(Get(s, Side)).Item2))); }
        }

        public BorderWeight Weight
        {
            get { return Split(Current).Item2; }
            set
            {
                // Giving a weight to a missing line draws it continuous, as a spreadsheet does.
                Apply(":w=" + value, s =>
                {
                    var ls = Split(Get(s, Side)).Item1;
                    Set(s, Compose(ls == LineStyle.None ? LineStyle.Continuous : ls, value));
                });
            }
        }

        public Color Color
        {
            get
            {
                var cell = _range.Sheet.Cell(_range.Row1, _range.Col1, false);
                var c = cell == null ? null : Workbook.GetColor(_range.Sheet.Book.Book, cell.CellStyle, Side);
                return c ?? Color.FromArgb(unchecked((int)0xFF000000));
            }
            set { Apply(":c=" + value.ToArgb(), s => Workbook.SetColor(_range.Sheet.Book.Book, s, Side, value)); }
        }

        private void Set(ICellStyle s, BorderStyle style)
        {
            switch (Side)
            {
                case Slot.Left: s.BorderLeft = style; break;
                case Slot.Top: s.BorderTop = style; break;
                case Slot.Right: s.BorderRight = style; break;
                case Slot.Bottom: s.BorderBottom = style; break;
                default:
                    // Both diagonals share one line style; each direction is a flag of its own.
                    var other = s.BorderDiagonal & ~Direction;
                    s.BorderDiagonal = style == BorderStyle.None ? other : other | Direction;
                    if (style != BorderStyle.None || other == BorderDiagonal.None) s.BorderDiagonalLineStyle = style;
                    break;
            }
        }

        private BorderStyle Get(ICellStyle s, Slot side)
        {
            switch (side)
            {
                case Slot.Left: return s.BorderLeft;
                case Slot.Top: return s.BorderTop;
                case Slot.Right: return s.BorderRight;
                case Slot.Bottom: return s.BorderBottom;
                default: return (s.BorderDiagonal & Direction) == 0 ? BorderStyle.None : s.BorderDiagonalLineStyle;
            }
        }

        private static readonly Tuple<BorderStyle, LineStyle, BorderWeight>[] Styles =
        {
            Tuple.Create(BorderStyle.None, LineStyle.None, BorderWeight.Thin),
            Tuple.Create(BorderStyle.Hair, LineStyle.Continuous, BorderWeight.Hairline),
            Tuple.Create(BorderStyle.Thin, LineStyle.Continuous, BorderWeight.Thin),
            Tuple.Create(BorderStyle.Medium, LineStyle.Continuous, BorderWeight.Medium),
            Tuple.Create(BorderStyle.Thick, LineStyle.Continuous, BorderWeight.Thick),
            Tuple.Create(BorderStyle.Dashed, LineStyle.Dash, BorderWeight.Thin),
            Tuple.Create(BorderStyle.MediumDashed, LineStyle.Dash, BorderWeight.Medium),
            Tuple.Create(BorderStyle.Dotted, LineStyle.Dot, BorderWeight.Thin),
            Tuple.Create(BorderStyle.Double, LineStyle.Double, BorderWeight.Thick),
            Tuple.Create(BorderStyle.DashDot, LineStyle.DashDot, BorderWeight.Thin),
            Tuple.Create(BorderStyle.MediumDashDot, LineStyle.DashDot, BorderWeight.Medium),
            Tuple.Create(BorderStyle.DashDotDot, LineStyle.DashDotDot, BorderWeight.Thin),
            Tuple.Create(BorderStyle.MediumDashDotDot, LineStyle.DashDotDot, BorderWeight.Medium),
            Tuple.Create(BorderStyle.SlantedDashDot, LineStyle.SlantDashDot, BorderWeight.Medium),
        };

        private static Tuple<LineStyle, BorderWeight> Split(BorderStyle style)
        {
            var t = Styles.First(s => s.Item1 == style);
            return Tuple.Create(t.Item2, t.Item3);
        }

        /// <summary>The file's style for a line and weight; a weight the line has no style for takes the nearest one.</summary>
        private static BorderStyle Compose(LineStyle line, BorderWeight weight)
        {
            return Styles.Where(s => s.Item2 == line).OrderBy(s => Math.Abs(s.Item3 - weight)).First().Item1;
        }
    }

    internal sealed class Interior : IInterior
    {
        private readonly Range _range;

        internal Interior(Range range)
        {
            _range = range;
        }

        private NPOI.SS.UserModel.IWorkbook Book { get { return _range.Sheet.Book.Book; } }

        private ICellStyle First
        {
            get
            {
                var cell = _range.Sheet.Cell(_range.Row1, _range.Col1, false);
                return cell == null ? null : cell.CellStyle;
            }
        }

        private Color Read(Slot slot)
        {
            var s = First;
            var c = s == null ? null : Workbook.GetColor(Book, s, slot);
            return c ?? Color.FromArgb(-1);
        }

        /// <summary>The cell colour: the fill itself when solid (an empty cell becomes solid), the background under a pattern.</summary>
        public Color Color
        {
            get
            {
                var s = First;
                return Read(s == null || s.FillPattern == FillPattern.SolidForeground ? Slot.Fore : Slot.Back);
            }
            set
            {
                _range.Restyle("interior=" + value.ToArgb(), s =>
                {
                    if (s.FillPattern == FillPattern.NoFill) s.FillPattern = FillPattern.SolidForeground;
                    Workbook.SetColor(Book, s, s.FillPattern == FillPattern.SolidForeground ? Slot.Fore : Slot.Back, value);
                });
            }
        }

        public Pattern Pattern
        {
            get
            {
                var s = First;
                return s == null ? Pattern.None : (Pattern)(int)s.FillPattern;
            }
            set
            {
                _range.Restyle("pattern=" + (int)value, s =>
                {
                    var target = (FillPattern)(int)value;
                    // Switching between solid and a pattern moves the cell colour between the
                    // foreground (solid) and the background (pattern) of the fill.
                    bool wasPattern = s.FillPattern != FillPattern.NoFill && s.FillPattern != FillPattern.SolidForeground;
                    bool isPattern = target != FillPattern.NoFill && target != FillPattern.SolidForeground;
                    var color = Workbook.GetColor(Book, s, wasPattern ? Slot.Back : Slot.Fore);
                    if (color.HasValue && wasPattern != isPattern) Workbook.SetColor(Book, s, isPattern ? Slot.Back : Slot.Fore, color.Value);
                    s.FillPattern = target;
                });
            }
        }

        public Color PatternColor
        {
            get { return Read(Slot.Fore); }
            set
            {
                _range.Restyle("patterncolor=" + value.ToArgb(), s =>
                {
                    // With no fill or a solid fill the new colour is dropped, so a pattern set
                    // later does not take it up, whereas SpreadsheetGear keeps the pattern colour
                    // in the format whatever the pattern is.
                    if (s.FillPattern != FillPattern.NoFill && s.FillPattern != FillPattern.SolidForeground) Workbook.SetColor(Book, s, Slot.Fore, value);
                });
            }
        }
    }

    internal sealed class CellFont : IFont
    {
        private readonly Range _range;

        internal CellFont(Range range)
        {
            _range = range;
        }

        private Workbook Book { get { return _range.Sheet.Book; } }

        private NPOI.SS.UserModel.IFont First
        {
            get
            {
                var cell = _range.Sheet.Cell(_range.Row1, _range.Col1, false);
                return (cell == null ? Book.Book.GetCellStyleAt(0) : cell.CellStyle).GetFont(Book.Book);
            }
        }

        private void Change(string key, Action<NPOI.SS.UserModel.IFont> change)
        {
            _range.Restyle("font:" + key, s => change(Book.CopyFont(s)));
        }

        public string Name
        {
            get { return First.FontName; }
            set { Change("name=" + value, f => f.FontName = value); }
        }

        public double Size
        {
            get { return First.FontHeightInPoints; }
            set { Change("size=" + value, f => f.FontHeightInPoints = value); }
        }

        public bool Bold
        {
            get { return First.IsBold; }
            set { Change("bold=" + value, f => f.IsBold = value); }
        }

        public Color Color
        {
            get { return Workbook.GetFontColor(Book.Book, First) ?? Color.FromArgb(unchecked((int)0xFF000000)); }
            set { Change("color=" + value.ToArgb(), f => Workbook.SetFontColor(Book.Book, f, value)); }
        }
    }
}
