/*
 * Combines two selectors with fallbacks. Each query goes to the primary selector first and to the
 * master selector only when the primary returns an empty type or a zero price. Types missing from
 * both selectors come from the default type list.
 */
using System.Collections.Generic;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 料金情報のデフォルト型式も取得できるSelectorクラスの表現を取得します。
    /// </summary>
    public class FungibleSelector : ISelector
    {
        private ISelector _primary;
        private ISelector _master;
        private DefaultTypeCollection _defaultTypes;

        /// <summary>
        /// コンストラクタを表現します。
        /// </summary>
        /// <param name="primary">プライマリとなるSelectorクラス</param>
        /// <param name="master">サブとなるSelectorクラス</param>
        public FungibleSelector(ISelector primary, ISelector master)
        {
            _primary = primary;
            _master = master;
        }

        private DefaultTypeCollection DefaultTypes
        {
            // The default list is read from disk only on the first type lookup that needs it. Read
            // never returns null, so the list is cached after one read, even when empty.
            get { return _defaultTypes ?? (_defaultTypes = DefaultTypeSerializer.Read()); }
        }

        public string GetTypeOfModel(string modelName)
        {
            var type = _primary.GetTypeOfModel(modelName);
            if (string.IsNullOrEmpty(type))
            {
                type = _master.GetTypeOfModel(modelName);
                if (string.IsNullOrEmpty(type))
                {
                    // Yields an empty string when no default entry exists either.
                    type = DefaultTypes.GetDefaultType(modelName);
                }
            }

            return type;
        }

        public double GetPrice(string modelName)
        {
            var price = _primary.GetPrice(modelName);

            // A price of 0 is treated as missing, so a zero price from the primary is replaced by
            // the master's value.
            return price == 0 ? _master.GetPrice(modelName) : price;
        }

        public double GetTotalPrice(IEnumerable<string> modelNames)
        {
            var price = _primary.GetTotalPrice(modelNames);

            return price == 0 ? _master.GetTotalPrice(modelNames) : price;
        }
    }
}
