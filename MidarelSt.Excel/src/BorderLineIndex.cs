/*
 * Names the border positions a caller can target; OuterFrame stands for all four outer edges of a
 * range together.
 */
namespace Midarel.St.Excel
{
    /// <summary>
    /// 罫線の位置を表す列挙体
    /// </summary>
    public enum BorderLineIndex
    {
        DiagonalDown,
        DiagonalUp,
        EdgeBottom,
        EdgeLeft,
        EdgeRight,
        EdgeTop,
        InsideHorizontal,
        InsideVertical,
        OuterFrame,
    }
}
