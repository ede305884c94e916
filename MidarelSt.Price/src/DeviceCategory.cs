/*
 * Lists the device categories used to group price list entries; All is only for showing every
 * category in a list and never goes into the Category column.
 */
namespace Midarel.St.Price
{
    public enum DeviceCategory
    {
        /// <summary>その他</summary>
        None,
        /// <summary>屋外</summary>
        Outdoor,
        /// <summary>屋内</summary>
        Indoor,
        /// <summary>Ｔ型</summary>
        TShape,
        /// <summary>連結部材</summary>
        Joint,
        /// <summary>ヘッダーフード</summary>
        Header,
        /// <summary>ユーティリティ</summary>
        Accessories,
        /// <summary>BMS</summary>
        Bms,
        /// <summary>全て(一覧の表示用で、Category列には入らない)</summary>
        All
    }
}
