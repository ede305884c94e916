/*
 * Loads the default type list from XML, either from the path in the "PriceListDefaultType" app
 * setting under the application folder or from a given path.
 */
using System.IO;
using VALRIVIA.Framework.Serialization;
using VALRIVIA.Framework.Util;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 室外機デフォルト型式のシリアライザクラスを表現し、読み込み機能を提供します。
    /// </summary>
    public static class DefaultTypeSerializer
    {
        /// <summary>
        /// パスを指定せずに室外機デフォルト型式情報を読み込みます。
        /// </summary>
        /// <returns>室外機デフォルト型式情報のコレクション</returns>
        public static DefaultTypeCollection Read()
        {
            return Read(Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("PriceListDefaultType")));
        }

        /// <summary>
        /// 指定したパスから室外機デフォルト型式情報を読み込みます。
        /// </summary>
        /// <param name="path">読み込む情報のパス</param>
        /// <returns>室外機デフォルト型式情報のコレクション</returns>
        public static DefaultTypeCollection Read(string path)
        {
           // A null deserialization result becomes an empty collection, so callers never receive
           // null from Read.
           return new XmlFileSerializer<DefaultTypeCollection>().Deserialize(path) ?? new DefaultTypeCollection();
        }
    }
}
