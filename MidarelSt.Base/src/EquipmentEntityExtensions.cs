/*
 * Sorts an equipment entity in place: each of its six top-level model lists, then the capacity
 * list inside every outdoor and indoor model, using each list's own Sort.
 */
using System;
using VALRIVIA.Framework.Collections;
using Midarel.Entity;

namespace Midarel.St
{
    /// <summary>
    /// EquipmentEntityの拡張メソッド群
    /// </summary>
    public static class EquipmentEntityExtensions
    {
        public static void SortAll(this EquipmentEntity equipment)
        {
            equipment.Outdoor.Sort();
            equipment.Indoor.Sort();
            equipment.Joint.Sort();
            equipment.FS.Sort();
            equipment.Pmv.Sort();
            equipment.System.Sort();

            // 容量順にSortする
            foreach (OutdoorModel outdoorModel in equipment.Outdoor)
            {
                outdoorModel.Capacity.Sort();
            }

            // Joint, FS, Pmv and System models get no inner capacity sort.
            foreach (IndoorModel indoorModel in equipment.Indoor)
            {
                indoorModel.Capacity.Sort();
            }
        }
    }
}
