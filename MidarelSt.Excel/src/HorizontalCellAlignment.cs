namespace Midarel.St.Excel
{
    /// <summary>
    /// 横文字詰め設定を表す列挙体
    /// </summary>
    public enum HorizontalCellAlignment
    {
        /// <summary>
        /// Default has no mapping case, so the current horizontal alignment is kept; the values are
        /// passed as int and cast back.
        /// </summary>
        Default = -1,

        /// <summary>
        /// 直前のスタイルを使用する
        /// </summary>
        General = 0,

        /// <summary>
        /// 左に詰める
        /// </summary>
        Left = 1,

        /// <summary>
        /// 中央に詰める
        /// </summary>
        Center = 2,

        /// <summary>
        /// 右に詰める
        /// </summary>
        Right = 3,

        /// <summary>
        /// セルの幅に合わせて繰り返し表示する
        /// </summary>
        Fill = 4,

        /// <summary>
        /// セルの幅を越えて入力した場合は改行する
        /// </summary>
        Justify = 5,

        /// <summary>
        /// 複数のセルにまたがって中央揃えする
        /// </summary>
        CenterAcrossSelection = 6,

        /// <summary>
        /// 縦方向に返して右左均等に詰める
        /// </summary>
        Distributed = 7
    }
}
