// Stand-in for SpreadsheetGear's IPageSetup, PaperSize and PageOrientation: print settings of an NPOI sheet.
using NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    /// <summary>Paper sizes, numbered as in the file formats (for example 9 is A4).</summary>
    public enum PaperSize { Letter = 1, Legal = 5, A3 = 8, A4 = 9, A5 = 11, B4 = 12, B5 = 13 }

    public enum PageOrientation { Portrait = 1, Landscape = 2 }

    /// <summary>
    /// Holds only margins, fit-to-page counts, paper size and orientation; SpreadsheetGear's
    /// IPageSetup also covers headers, footers, print area, zoom and centering, which this stub
    /// does not offer.
    /// </summary>
    public interface IPageSetup
    {
        /// <summary>Margins in points.</summary>
        double LeftMargin { get; set; }
        double TopMargin { get; set; }
        double RightMargin { get; set; }
        double BottomMargin { get; set; }
        bool FitToPages { get; set; }
        int FitToPagesWide { get; set; }
        int FitToPagesTall { get; set; }
        PaperSize PaperSize { get; set; }
        PageOrientation Orientation { get; set; }
    }

    internal sealed class PageSetup : IPageSetup
    {
        private readonly ISheet _sheet;

        internal PageSetup(ISheet sheet)
        {
            _sheet = sheet;
        }

        // The file formats keep margins in inches.
        private double Get(MarginType type)
        {
            return _sheet.GetMargin(type) * 72;
        }

        private void Set(MarginType type, double points)
        {
            _sheet.SetMargin(type, points / 72);
        }

        public double LeftMargin { get { return Get(MarginType.LeftMargin); } set { Set(MarginType.LeftMargin, value); } }
        public double TopMargin { get { return Get(MarginType.TopMargin); } set { Set(MarginType.TopMargin, value); } }
        public double RightMargin { get { return Get(MarginType.RightMargin); } set { Set(MarginType.RightMargin, value); } }
        public double BottomMargin { get { return Get(MarginType.BottomMargin); } set { Set(MarginType.BottomMargin, value); } }

        public bool FitToPages { get { return _sheet.FitToPage; } set { _sheet.FitToPage = value; } }
        public int FitToPagesWide { get { return _sheet.PrintSetup.FitWidth; } set { _sheet.PrintSetup.FitWidth = (short)value; } }
        public int FitToPagesTall { get { return _sheet.PrintSetup.FitHeight; } set { _sheet.PrintSetup.FitHeight = (short)value; } }
        public PaperSize PaperSize { get { return (PaperSize)_sheet.PrintSetup.PaperSize; } set { _sheet.PrintSetup.PaperSize = (short)value; } }

        public PageOrientation Orientation
        {
            get { return _sheet.PrintSetup.Landscape ? PageOrientation.Landscape : PageOrientation.Portrait; }
            set { _sheet.PrintSetup.Landscape = value == PageOrientation.Landscape; }
        }
    }
}
