/*
 * Pairs an outdoor unit model name with its default type, both read as XML attributes by
 * DefaultTypeSerializer.
 */
using System;
using System.Xml.Serialization;
using VALRIVIA.Framework.Serialization;
using VALRIVIA.Framework.Util;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 室外機デフォルト型式クラスの表現を取得または設定します。
    /// </summary>
    public class DefaultType
    {
        [XmlAttribute]
        public string ModelName { get; set; }
        [XmlAttribute]
        public string Type { get; set; }
    }
}
