/*
 * Copies price records from a newly created initial database into a project database, adding only
 * those whose model name the project does not already hold. Distribute initializes both gateways
 * itself, and IsDistributable is the check a caller makes before calling it.
 */
using System;
using System.Collections.Generic;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// データベースを配布する機能を提供します。
    /// </summary>
    public class DatabaseDistributor
    {

        /// <summary>
        /// 初期データを配布します
        /// </summary>
        /// <param name="projectGateway">配布先データベース</param>
        /// <param name="modelNames">対象とする機種名</param>
        /// <exception cref="System.Data.DataException">不当なデータが見つかりました。</exception>
        public void Distribute(IGateway projectGateway,IEnumerable<string> modelNames) {

            // 初期DBのデータを取得
            IGateway distGateway = GatewayFactory.Create();
            distGateway.Initialize();
            projectGateway.Initialize();
            IEnumerable<PriceDataRecord> distCollection = distGateway.GetList(modelNames);
            IEnumerable<PriceDataRecord> projectCollection = projectGateway.GetList(modelNames);

            // 配布先DBに存在しないデータを絞り込む
            List<PriceDataRecord> diminishedCollection = new List<PriceDataRecord>(distCollection);
            // Each project record removes copies with the same model name; diminishedCount moves
            // the index back by the removals made in this pass, since RemoveAt shifts later items
            // down.
            foreach (PriceDataRecord record in projectCollection) {
                int diminishedCount = 0;
                for (int i = 0; i < diminishedCollection.Count; i++ ) {
                    if (diminishedCollection[i - diminishedCount].ModelName == record.ModelName) {
                        diminishedCollection.RemoveAt(i - diminishedCount++);
                    }
                }
            }
            // Only the copies left after the removal pass are passed to Merge.
            projectGateway.Merge(diminishedCollection);

        }

        /// <summary>
        /// 配布可能かどうかを判定します。
        /// </summary>
        /// <param name="gateway">配布先DBのゲートウェイ</param>
        /// <returns>配布可能の場合<c>true</c></returns>
        public bool IsDistributable(IGateway gateway) {

            // When this is false, the presenter calls Initialize on the gateway itself instead of
            // Distribute.
            return !string.IsNullOrEmpty(gateway.Guid);

        }
    
    }
}
