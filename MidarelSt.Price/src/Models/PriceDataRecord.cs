/*
 * Holds one row of the standard unit price master entry screen and gives it value equality, where
 * two records are equal when all seven properties match and the Equals overloads, hash code and ==
 * and != operators share that comparison.
 */
using System;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 標準単価マスタ登録画面のレコードデータモデルを表現するクラス
    /// </summary>
    public class PriceDataRecord:IEquatable<PriceDataRecord>
    {
        /// <summary>
        /// 区分番号
        /// </summary>
        public Int32 Category { get; set; }

        /// <summary>
        /// 機種名
        /// </summary>
        private string _modelName = "";
        public string ModelName
        {
            get { return _modelName; }
            set
            {
                // Null is rejected so ModelName is never null, which lets GetHashCode hash it
                // directly while Type and Memo fall back to an empty string.
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }
                _modelName = value;
            }
        }

        /// <summary>
        /// 型式
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// 馬力
        /// </summary>
        public double? Horsepower { get; set; }

        /// <summary>
        /// 単価
        /// </summary>
        public double? Price { get; set; }

        /// <summary>
        /// 備考
        /// </summary>
        public string Memo { get; set; }
        
        /// <summary>
        /// 削除フラグ
        /// </summary>
        public Int32 DeleteFlag { get; set; }

        /// <summary>
        /// コンストラクター
        /// </summary>
        public PriceDataRecord()
        {
        }

        public override bool Equals(object obj)
        {
            // An object that is not a PriceDataRecord becomes null through the as cast and so
            // compares unequal.
            return Equals(obj as PriceDataRecord);
        }

        public bool Equals(PriceDataRecord other)
        {
            if (other == null)
            {
                return false;
            }

            // Static String.Equals treats two null strings as equal, and two empty nullable values
            // are also equal.
            return (Category.Equals(other.Category)
                 && String.Equals(ModelName, other.ModelName)
                 && String.Equals(Type, other.Type)
                 && Horsepower.Equals(other.Horsepower)
                 && Price.Equals(other.Price)
                 && String.Equals(Memo, other.Memo)
                 && DeleteFlag.Equals(other.DeleteFlag));
        }

        public override int GetHashCode()
        {
            // Equal records give equal hashes because the same seven fields are combined.
            return Category.GetHashCode()
                 ^ ModelName.GetHashCode()
                 ^ (Type ?? "").GetHashCode()
                 ^ Horsepower.GetHashCode()
                 ^ Price.GetHashCode()
                 ^ (Memo ?? "").GetHashCode()
                 ^ DeleteFlag.GetHashCode();
        }

        public static bool operator ==(PriceDataRecord x, PriceDataRecord y)
        {
            // Casting to object compares references without calling this operator again, and two
            // nulls count as equal.
            if ((object)x == null)
            {
                return ((object)y == null);
            }
            return x.Equals(y);
        }

        public static bool operator !=(PriceDataRecord x, PriceDataRecord y)
        {
            // Built on == so both operators always agree.
            return !(x == y);
        }
    }
}
