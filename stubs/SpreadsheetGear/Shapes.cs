// Stand-in for SpreadsheetGear.Shapes (IShapes, IShape, ILineFormat, ScaleFrom): pictures placed on an NPOI sheet in points.
using System;
using System.Drawing.Imaging;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace SpreadsheetGear.Shapes
{
    public enum ScaleFrom { ScaleFromTopLeft, TopLeft = ScaleFromTopLeft }

    public interface IShapes
    {
        /// <summary>Adds a picture from encoded image bytes; position and size are in points.</summary>
        IShape AddPicture(byte[] picture, double left, double top, double width, double height);
    }

    public interface IShape
    {
        bool LockAspectRatio { get; set; }
        ILineFormat Line { get; }
        void ScaleWidth(float factor, bool relativeToOriginalSize, ScaleFrom scale);
    }

    public interface ILineFormat
    {
        bool Visible { get; set; }
    }

    internal sealed class ShapeCollection : IShapes
    {
        private readonly Worksheet _sheet;

        internal ShapeCollection(Worksheet sheet)
        {
            _sheet = sheet;
        }

        public IShape AddPicture(byte[] picture, double left, double top, double width, double height)
        {
            var book = _sheet.Book.Book;
            bool png = picture.Length > 4 && picture[0] == 0x89 && picture[1] == 'P';
            bool jpeg = picture.Length > 2 && picture[0] == 0xFF && picture[1] == 0xD8;
            if (!png && !jpeg)
            {
                // The file formats hold PNG and JPEG; other images are stored as PNG.
                using (var image = System.Drawing.Image.FromStream(new MemoryStream(picture)))
                using (var stream = new MemoryStream())
                {
                    image.Save(stream, ImageFormat.Png);
                    picture = stream.ToArray();
                    png = true;
                }
            }
            if (double.IsNaN(width + height) || double.IsInfinity(width + height))
            {
                // An image without a resolution (as Mono gives a new Bitmap) is sized at 96 dpi.
                using (var image = System.Drawing.Image.FromStream(new MemoryStream(picture)))
                {
                    width = image.Width * 0.75;
                    height = image.Height * 0.75;
                }
            }
            int index = book.AddPicture(picture, png ? PictureType.PNG : PictureType.JPEG);
            var drawing = _sheet.Sheet.DrawingPatriarch ?? _sheet.Sheet.CreateDrawingPatriarch();
            var anchor = drawing.CreateAnchor(0, 0, 0, 0, 0, 0, 1, 1);
            var shape = new Shape(_sheet, drawing.CreatePicture(anchor, index), left, top, width, height);
            shape.Place();
            return shape;
        }
    }

    internal sealed class Shape : IShape, ILineFormat
    {
        private readonly Worksheet _sheet;
        private readonly IPicture _picture;
        private readonly double _left, _top, _originalWidth, _originalHeight;
        private double _width, _height;

        internal Shape(Worksheet sheet, IPicture picture, double left, double top, double width, double height)
        {
            _sheet = sheet;
            _picture = picture;
            _left = left;
            _top = top;
            _width = _originalWidth = width;
            _height = _originalHeight = height;
        }

        public bool LockAspectRatio { get; set; }

        public ILineFormat Line { get { return this; } }

        public bool Visible
        {
            get { return _picture is HSSFPicture ? ((HSSFPicture)_picture).LineStyle != NPOI.SS.UserModel.LineStyle.None : ((XSSFPicture)_picture).LineStyle != NPOI.SS.UserModel.LineStyle.None; }
            set
            {
                var style = value ? NPOI.SS.UserModel.LineStyle.Solid : NPOI.SS.UserModel.LineStyle.None;
                if (_picture is HSSFPicture) ((HSSFPicture)_picture).LineStyle = style; else ((XSSFPicture)_picture).LineStyle = style;
            }
        }

        /// <summary>Scales the width, and the height with it while the aspect ratio is locked; the top-left corner stays.</summary>
        public void ScaleWidth(float factor, bool relativeToOriginalSize, ScaleFrom scale)
        {
            double ratio = _height / _width;
            _width = (relativeToOriginalSize ? _originalWidth : _width) * factor;
            if (LockAspectRatio) _height = _width * ratio;
            Place();
        }

        /// <summary>Sets the anchor cells and offsets for the picture's position and size in points.</summary>
        internal void Place()
        {
            var anchor = _picture.ClientAnchor;
            int col, row, offset;
            Locate(_left, true, out col, out offset);
            anchor.Col1 = col;
            anchor.Dx1 = offset;
            Locate(_left + _width, true, out col, out offset);
            anchor.Col2 = col;
            anchor.Dx2 = offset;
            Locate(_top, false, out row, out offset);
            anchor.Row1 = row;
            anchor.Dy1 = offset;
            Locate(_top + _height, false, out row, out offset);
            anchor.Row2 = row;
            anchor.Dy2 = offset;
        }

        /// <summary>The column (or row) holding a distance in points, and the offset into it in the format's units.</summary>
        private void Locate(double points, bool column, out int index, out int offset)
        {
            int last = column ? _sheet.LastColumn : _sheet.LastRow;
            index = 0;
            double size = column ? _sheet.ColumnPoints(0) : _sheet.RowPoints(0);
            while (points >= size && index < last)
            {
                points -= size;
                index++;
                size = column ? _sheet.ColumnPoints(index) : _sheet.RowPoints(index);
            }
            if (_picture is XSSFPicture)
            {
                offset = (int)Math.Round(points * 12700); // EMU per point
            }
            else
            {
                // .xls offsets are fractions of the cell: 1/1024 of its width, 1/256 of its height.
                offset = size <= 0 ? 0 : (int)Math.Min(column ? 1023 : 255, Math.Round(points / size * (column ? 1024 : 256)));
            }
        }
    }
}
