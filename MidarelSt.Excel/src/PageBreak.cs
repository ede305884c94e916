namespace Midarel.St.Excel
{
    /// <summary>
    /// 改ページの種類
    /// </summary>
    public enum PageBreak
    {
        /// <summary>
        /// 改ページなし
        /// </summary>
        None = 0,
        /// <summary>
        /// 手動
        /// </summary>
        Manual = 1,
        /// <summary>
        /// 自動
        /// </summary>
        Automatic = 2
    }
}
