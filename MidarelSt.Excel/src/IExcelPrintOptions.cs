namespace Midarel.St.Excel
{
    /// <summary>
    /// 印刷設定クラス
    /// </summary>
    public interface IExcelPrintOptions
    {
        /// <summary>
        /// 指定された印刷時の余白を設定する
        /// </summary>
        /// <param name="left">左</param>
        /// <param name="top">上</param>
        /// <param name="right">右</param>
        /// <param name="bottom">下</param>
        void SetPrintMargins(double left, double top, double right, double bottom);


        /// <summary>
        /// 拡大縮小印刷設定で、指定したページ数に合わせて印刷する、を出力する
        /// </summary>
        /// <param name="horizontally">横</param>
        /// <param name="vertically">縦</param>
        void SetMaxPages(int horizontally, int vertically);


        /// <summary>
        /// 用紙サイズの指定を出力する
        /// </summary>
        /// <param name="paperSize">用紙サイズ</param>
        void SetPaperSizes(int paperSize);      
        
        
        /// <summary>
        /// 用紙方向の設定を出力する
        /// </summary>
        /// <param name="pageOrientation"></param>
        void SetOrientation(int pageOrientation);
    }
}
