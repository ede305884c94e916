/*
 * Applies print settings to the page setup of one SpreadsheetGear sheet, handed in by
 * SpreadsheetGearManager.PrintOptions. Each setter writes straight through to that page setup, so
 * changes take effect on that sheet at once with no separate apply step.
 */
using SpreadsheetGear;

namespace Midarel.St.Excel
{
    /// <summary>
    /// 印刷設定クラス
    /// </summary>
    public class SpreadsheetGearPrintOption : IExcelPrintOptions
    {
        private IPageSetup _pageSetup;


        /// <summary>
        /// 印刷設定クラスのコンストラクタ
        /// </summary>
        /// <param name="pageSetup">SpreadsheetGearの印刷設定</param>
        public SpreadsheetGearPrintOption(IPageSetup pageSetup)
        {
            _pageSetup = pageSetup;
        }


        /// <summary>
        /// 指定された印刷時の余白を設定する
        /// </summary>
        /// <param name="left">左</param>
        /// <param name="top">上</param>
        /// <param name="right">右</param>
        /// <param name="bottom">下</param>
        public void SetPrintMargins(double left, double top, double right, double bottom)
        {
            // Margins are passed through unconverted, in whatever unit IPageSetup uses.
            _pageSetup.LeftMargin = left;
            _pageSetup.TopMargin = top;
            _pageSetup.RightMargin = right;
            _pageSetup.BottomMargin = bottom;
        }


        /// <summary>
        /// 拡大縮小印刷設定で、指定したページ数に合わせて印刷する、を出力する
        /// </summary>
        /// <param name="horizontally">横</param>
        /// <param name="vertically">縦</param>
        public void SetMaxPages(int horizontally, int vertically)
        {
            // Zero for both turns fit-to-pages off; otherwise both counts are written as given,
            // e.g. (1, 0) turns it on with 1 page wide and 0 tall.
            if (horizontally != 0 || vertically != 0)
            {
                _pageSetup.FitToPages = true;
                _pageSetup.FitToPagesWide = horizontally;
                _pageSetup.FitToPagesTall = vertically;
            }
            else
            {
                _pageSetup.FitToPages = false;
            }
        }


        /// <summary>
        /// 用紙サイズの指定を出力する
        /// </summary>
        /// <param name="paperSize">用紙サイズ</param>
        public void SetPaperSizes(int paperSize)
        {
            // The int is cast without a range check, so it must be one of SpreadsheetGear's
            // PaperSize values.
            _pageSetup.PaperSize = (PaperSize)paperSize;
        }


        /// <summary>
        /// 用紙方向の設定を出力する
        /// </summary>
        /// <param name="pageOrientation"></param>
        public void SetOrientation(int pageOrientation)
        {
            // Cast straight to SpreadsheetGear's PageOrientation with no range check.
            _pageSetup.Orientation = (SpreadsheetGear.PageOrientation)pageOrientation;
        }
    }
}
