namespace Midarel.St.Excel
{
    /// <summary>
    /// 印刷の向き
    /// </summary>
    public enum PageOrientation
    {
        /// <summary>
        /// 横向き
        /// </summary>
        Landscape = 0,
        /// <summary>
        /// 縦向き
        /// </summary>
        Portrate
    }
}
