/*
 * Holds price records and merges another list into them, keyed by category and model name.
 * Matching records take the incoming values and unmatched incoming records are appended. Records
 * absent from the incoming list stay in the collection.
 */
using System.Collections.Generic;
using VALRIVIA.Framework.Collections;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// 料金情報コレクションクラスの表現を取得します。
    /// </summary>
    public class PriceDataRecordCollection : GenericCollection<PriceDataRecord>
    {
        public PriceDataRecordCollection()
        {
        }

        public PriceDataRecordCollection(int capacity)
            : base(capacity)
        {
        }

        public PriceDataRecordCollection(IEnumerable<PriceDataRecord> collection)
            : base(collection)
        {
        }

        /// <summary>
        /// 指定した料金情報コレクションを現在の料金情報コレクションにマージします。
        /// <para>マージしてくる新しい料金情報コレクションの料金情報を追加します。</para>
        /// <para>既に料金情報コレクションが存在している場合、登録済みにエントリの物には、
        /// マージしてくるコレクションのエントリの値で上書きをし、存在しない場合は、コレクションに
        /// エントリを追加します。</para>
        /// <para>現在のコレクションにのみ、存在しているが、マージしてくる料金情報コレクションに
        /// 存在しないエントリは、削除を行いません。そのままコレクションに取り残されます。</para>
        /// </summary>
        /// <param name="newList">マージする料金情報コレクション</param>
        public void Merge(IEnumerable<PriceDataRecord> newList)
        {
            foreach (var newRecord in newList)
            {
                var record = GetMatchedRecord(newRecord);

                if (record == null)
                {
                    // The added record is the same instance, so a later record in newList with the
                    // same key updates it. Two incoming entries for category 1, model "X", priced
                    // 100 then 120, leave one record priced 120.
                    Add(newRecord);
                }
                else
                {
                    // Category and ModelName are the match key and stay unchanged. Every other
                    // field is overwritten, even with null, so an incoming null Price clears the
                    // stored one.
                    record.Type = newRecord.Type;
                    record.Horsepower = newRecord.Horsepower;
                    record.Price = newRecord.Price;
                    record.Memo = newRecord.Memo;
                    record.DeleteFlag = newRecord.DeleteFlag;
                }
            }
        }

        /// <summary>
        /// カテゴリ情報と型式名が等しい料金情報を検索します。
        /// </summary>
        /// <param name="newRecord">検索対象とする料金情報のインスタンス</param>
        /// <returns>一致した料金情報、存在しない場合はnull</returns>
        private PriceDataRecord GetMatchedRecord(PriceDataRecord newRecord)
        {
            // Linear scan for each incoming record; when the collection already holds duplicates
            // of a key, only the first is found and updated.
            foreach (PriceDataRecord record in this)
            {
                if (record.Category == newRecord.Category && record.ModelName == newRecord.ModelName)
                {
                    return record;
                }
            }

            return null;
        }
    }
}
