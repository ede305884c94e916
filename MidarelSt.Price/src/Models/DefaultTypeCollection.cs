/*
 * Holds the outdoor unit default types loaded by DefaultTypeSerializer and looks one up by exact,
 * case-sensitive ModelName match.
 */
using System.Collections.Generic;
using System.Linq;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 室外機デフォルト型式コレクションクラスの表現を取得します。
    /// デフォルト型式は室外機型式名(ModelName)の完全一致で取得します。
    /// </summary>
    public class DefaultTypeCollection : List<DefaultType>
    {
        public DefaultTypeCollection()
        {
        }

        public DefaultTypeCollection(int capacity)
            : base(capacity)
        {
        }

        public DefaultTypeCollection(IEnumerable<DefaultType> collection)
            : base(collection)
        {
        }

        /// <summary>
        /// 指定した室外機名称のデフォルト型式を返却します。
        /// </summary>
        /// <param name="modelName">デフォルト型式を取得するための室外機名称</param>
        /// <param name="substitute">デフォルト型式が取得できなかった場合に返却する代替文字列を表現します。</param>
        /// <returns>デフォルト型式、取得できなかった場合は代替文字列</returns>
        public string GetDefaultType(string modelName, string substitute = "")
        {
            // If several entries share a model name, the first in list order wins; a null
            // modelName matches only entries whose ModelName is null.
            var result = this.FirstOrDefault(x => x.ModelName == modelName);

            // No match returns the substitute, an empty string by default, which FungibleSelector
            // then returns as the type.
            return result == null ? substitute : result.Type;
        }
    }
}
