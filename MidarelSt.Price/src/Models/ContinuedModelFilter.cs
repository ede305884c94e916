/*
 * Removes discontinued products from price records. Filter loads the equipment collection from the
 * XML file named by the "Model" app setting and asks its GetDiscontinuedModels extension for the
 * discontinued names. It keeps only records whose ModelName matches none of those names. When
 * deserialization yields null, the input sequence is returned unchanged.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using VALRIVIA.Framework.Serialization;
using VALRIVIA.Framework.Util;
using Midarel.Entity;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 製品を表すIEnumerable{PriceDataRecord}インターフェイスへのフィルター拡張を提供します。
    /// </summary>
    public static class ContinuedModelFilter
    {
        /// <summary>
        /// 生産終了の製品を除いた料金情報を返却します。
        /// </summary>
        /// <param name="source">フィルターする料金情報</param>
        /// <returns>生産終了の製品を除いた料金情報</returns>
        public static IEnumerable<PriceDataRecord> Filter(IEnumerable<PriceDataRecord> source)
        {
            if (source == null) throw new ArgumentNullException("source");
            var equipmentCollection = GetEquipmentCollection();
            if (equipmentCollection == null) return source;

            var discontinuedModels = equipmentCollection.GetDiscontinuedModels().ToArray();

            // The name array is built once, when Filter is called, but Where is deferred, so
            // records are tested only as the result is enumerated. A record named "A" is dropped
            // when "A" is in the array.
            return source.Where(s => discontinuedModels.All(name => name != s.ModelName));
        }

        /// <summary>
        /// Model.xmlを解析するEquipmentCollectionクラスを取り出します。
        /// </summary>
        /// <returns>Equipmentコレクション</returns>
        private static EquipmentCollection GetEquipmentCollection()
        {
             var path = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Model"));
           return new XmlFileSerializer<EquipmentCollection>().Deserialize(path);
        }
    }
}
