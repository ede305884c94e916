namespace Midarel.St.Excel
{
    /// <summary>
    /// 縦文字詰め設定を表す列挙体
    /// </summary>
    public enum VerticalCellAlignment
    {
        /// <summary>
        /// Default has no mapping case, so the current vertical alignment stays; Top starts at 0,
        /// unlike the horizontal enum.
        /// </summary>
        Default = -1,

        /// <summary>
        /// 上に詰める
        /// </summary>
        Top = 0,

        /// <summary>
        /// 中央に詰める
        /// </summary>
        Center = 1,

        /// <summary>
        /// 下に詰める
        /// </summary>
        Bottom = 2,

        /// <summary>
        /// 均等に割り付ける
        /// </summary>
        Justify = 3,

        /// <summary>
        /// セル内で上下に返して均等に詰める
        /// </summary>
        Distributed = 4
    }
}
