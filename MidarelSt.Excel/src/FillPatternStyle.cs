/*
 * Lists fill patterns by number; SetBackColor receives one as a plain int, casts it to this enum
 * and maps each named value to a SpreadsheetGear pattern.
 */
namespace Midarel.St.Excel
{
    /// <summary>
    /// 塗りつぶしスタイルを表す列挙体
    /// </summary>
    public enum FillPatternStyle
    {
        /// <summary>
        /// Default, like any number not in this list, leaves the range's existing pattern in place
        /// while its colors are still set.
        /// </summary>
        Default = -1,
        None = 0,
        Solid = 1,
        Gray50percent = 2,
        Gray75percent = 3,
        Gray25percent = 4,
        HorizontalStripe = 5,
        VerticalStripe = 6,
        ReverseDiagonalStripe = 7,
        DiagonalStripe = 8,
        DiagonalCrosshatch = 9,
        ThickDiagonalCrosshatch = 10,
        ThinHorizontalStripe = 11,
        ThinVerticalStripe = 12,
        ThinReverseDiagonalStripe = 13,
        ThinDiagonalStripe = 14,
        ThinHorizontalCrosshatch = 15,
        ThinDiagonalCrosshatch = 16,
        Gray12percent = 17,
        Gray6percent = 18,
    }
}
