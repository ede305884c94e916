/*
 * Lists border styles that SetBoderStyle maps to a line style and weight; Default has no case
 * there, so only the border color changes.
 */
namespace Midarel.St.Excel
{
    /// <summary>
    /// 罫線のスタイルを表す列挙体
    /// </summary>
    public enum BorderLineStyle
    {
        Default = -1,
        None = 0,
        Thin = 1,
        Medium = 2,
        Dashed = 3,
        Dotted = 4,
        Thick = 5,
        Double = 6,
        Hair = 7,
        MediumDashed = 8,
        DashDot = 9,
        MediumDashDot = 10,
        DashDotDot = 11,
        MediumDashDotDot = 12,
        SlantedDashDot = 13,
    }
}
