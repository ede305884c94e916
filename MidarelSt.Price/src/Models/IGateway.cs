/*
 * Declares storage for the price list: checking for and creating the table, merging a batch of
 * records, and listing all rows or only those with given model names, plus a per-instance ID.
 */
using System.Collections.Generic;

namespace Midarel.St.Price.Models
{
    public interface IGateway
    {
        /// <summary>
        /// 個体毎にIDを持たせている
        /// </summary>
        string Guid { get; }

        /// <summary>初期化</summary>
        void Initialize();
        /// <summary>永続化領域に対象のテーブルが存在するかどうかを確認する</summary>
        bool ExistsTable();
        /// <summary>複数件のデータをマージ</summary>
        /// <param name="records"></param>
        void Merge(IEnumerable<PriceDataRecord> records);
        /// <summary>機器リスト 一覧を取得する</summary>
        IEnumerable<PriceDataRecord> GetList();
        /// <summary>機器リスト 一覧を取得する</summary>
        IEnumerable<PriceDataRecord> GetList(IEnumerable<string> modelNames);
    }
}
