/*
 * Maps one data reader row to a PriceDataRecord by column position. The columns are category,
 * model name, type, horsepower, price, memo and delete flag, in order 0 to 6, so the query must
 * return them in that order.
 */
using System.Data;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// IDataReaderインターフェイスから料金情報ドメインへマッピングします。
    /// </summary>
    public static class PriceDataReaderMapper
    {
        public static PriceDataRecord Map(IDataReader reader)
        {
            // Category, model name and delete flag are read without a DBNull check; the other
            // fields become null when their column is DBNull.
            return new PriceDataRecord
            {
                Category = reader.GetInt32(0),
                ModelName = reader.GetString(1),
                Type = reader.IsDBNull(2) ? null : reader.GetString(2),
                Horsepower = reader.IsDBNull(3) ? (double?)null : reader.GetDouble(3),
                Price = reader.IsDBNull(4) ? (double?)null : reader.GetDouble(4),
                Memo = reader.IsDBNull(5) ? null : reader.GetString(5),
                DeleteFlag = reader.GetInt32(6)
            };
        }
    }
}
