/*
 * Finds discontinued product names in an equipment collection for ContinuedModelFilter. Remote
 * controllers are gathered from every indoor unit of every equipment item and grouped by Name, and
 * system models are grouped by ModelName. A name counts as discontinued only when every occurrence
 * of it is marked discontinued. The two name lists are then concatenated.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Midarel.Entity;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// Equipmentコレクションに対する拡張機能を提供します。
    /// </summary>
    public static class EquipmentCollectionExtensions
    {
        /// <summary>
        /// 生産終了の機器の機種名を返却します。
        /// </summary>
        /// <param name="equipmentCollection">生産終了の機器を探すEquipmentCollectionクラス</param>
        /// <returns>生産終了の機器の機種名コレクション</returns>
        public static IEnumerable<string> GetDiscontinuedModels(this EquipmentCollection equipmentCollection)
        {
            // The null check runs at call time because this method is not an iterator; the LINQ
            // queries below run only when the result is enumerated.
            if (equipmentCollection == null) throw new ArgumentNullException("equipmentCollection");

            // A name present in both lists appears twice; Filter only tests membership, so the
            // duplicate does not change its result.
            return GetDiscontinuedRemoteControllers(equipmentCollection).Concat(GetDiscontinuedBmsSystems(equipmentCollection));
        }

        /// <summary>
        /// 生産終了のリモコンの製品名を列挙します。
        /// </summary>
        /// <param name="equipmentCollection">生産終了のリモコンを探すEquipmentCollectionクラス</param>
        /// <returns>生産終了のリモコンの製品名コレクション</returns>
        private static IEnumerable<string> GetDiscontinuedRemoteControllers(EquipmentCollection equipmentCollection)
        {
            var remoteControllers = equipmentCollection.Items.SelectMany(equipment => equipment.Indoor).SelectMany(indoor => indoor.Remote);

            // Example: remote "R1" appears under two indoor units, one discontinued and one not,
            // so its group fails All and "R1" is not returned.
            return from remote in remoteControllers
                   group remote by remote.Name into @group
                   where @group.All(remote => remote.IsDiscontinued)
                   select @group.Key;
        }

        /// <summary>
        /// 生産終了の集中管理装置の製品名を列挙します。
        /// </summary>
        /// <param name="equipmentCollection">生産終了の集中管理装置を探すEquipmentCollectionクラス</param>
        /// <returns>生産終了の集中管理装置の製品名コレクション</returns>
        private static IEnumerable<string> GetDiscontinuedBmsSystems(EquipmentCollection equipmentCollection)
        {
            var systemModels = equipmentCollection.Items.SelectMany(equipment => equipment.System);

            return from model in systemModels
                   group model by model.ModelName into @group
                   where @group.All(remote => remote.IsDiscontinued)
                   select @group.Key;
        }
    }
}
