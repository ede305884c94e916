/*
 * Maps each optional accessory kind to its category, tells which kinds are limited to one per
 * system, lists the kinds that share that single slot, and reads a display name from a
 * ValueAttribute on the enum member. ToCategory and IsLimitedToOne are separate switches with no
 * shared table. LimitedTypes handles exactly the seven kinds for which IsLimitedToOne returns
 * true, so a kind added to one of those two switches and not the other would make them disagree.
 * TypeName reaches the attribute by reflection over the enum's fields.
 */
using System;
using System.Collections.Generic;
using VALRIVIA.Framework.Attribute;

namespace Midarel.St
{
    /// <summary>
    /// 周辺機器の拡張メソッド群
    /// </summary>
    public static class OptionalAccessoryExtensions
    {
        /// <summary>
        /// 周辺機器の種別から、その分類を返す。
        /// </summary>
        /// <param name="type">周辺機器の種別</param>
        /// <returns>周辺機器の分類</returns>
        /// <exception cref="System.ArgumentException">対応しない周辺機器の種別を指定した場合</exception>
        public static OptionalCategory ToCategory(this OptionalAccessory type)
        {
            // Every kind that should get a category has to be listed in one of these cases;
            // anything not listed falls to default and throws.
            switch (type)
            {
                case OptionalAccessory.CeilingPanel:
                    return OptionalCategory.CeilingPanel;

                // These twenty-one kinds all map to the single Accessory category.
                case OptionalAccessory.SpacerForHeightAdjustment:
                case OptionalAccessory.FreshAirChamber:
                case OptionalAccessory.FreshAirInletBox:
                case OptionalAccessory.AirDischargeDirectionKit:
                case OptionalAccessory.AuxiliaryFreshAirFlange:
                case OptionalAccessory.DrainPumpKit:
                case OptionalAccessory.ElbowPipingKit:
                case OptionalAccessory.FilterChamber:
                case OptionalAccessory.FrontAirDischargeUnit:
                case OptionalAccessory.SpigotShapedFlange:
                case OptionalAccessory.LongLifeFilterKit:
                case OptionalAccessory.LongLifeFilter:
                case OptionalAccessory.HighEfficiencyFilter65:
                case OptionalAccessory.HighEfficiencyFilter90:
                case OptionalAccessory.FanGuard:
                case OptionalAccessory.OptionConnectingKit:
                case OptionalAccessory.OccupancySensor:
                case OptionalAccessory.ElectricalHeater:
                case OptionalAccessory.PlenumChamber:
                case OptionalAccessory.FilterBox:
                case OptionalAccessory.FourToTwoConversionKit:
                    return OptionalCategory.Accessory;

                // The six CN…ONIndoorUnit kinds map to Connector.
                case OptionalAccessory.CN32ONIndoorUnit:
                case OptionalAccessory.CN60ONIndoorUnit:
                case OptionalAccessory.CN61ONIndoorUnit:
                case OptionalAccessory.CN70ONIndoorUnit:
                case OptionalAccessory.CN73ONIndoorUnit:
                case OptionalAccessory.CN80ONIndoorUnit:
                    return OptionalCategory.Connector;

                case OptionalAccessory.FSUnitExtensionCable:
                    return OptionalCategory.ExtensionCable;

                // None maps to None, so an unset accessory returns a category instead of throwing.
                case OptionalAccessory.None:
                    return OptionalCategory.None;

                // Also reached by any integer cast to the enum that is not a defined member; the
                // message includes the value.
                default:
                    throw new ArgumentException($"対応しない周辺機器の種別 {type} が指定されました。", nameof(type));
            }
        }

        /// <summary>
        /// 周辺機器の種別が、1システムのに一つしか設置できないかどう分かるもの。
        /// </summary>
        /// <param name="type">周辺機器の種別</param>
        /// <returns>判定結果</returns>
        public static bool IsLimitedToOne(this OptionalAccessory type)
        {
            // True only for these seven kinds; None and every other value, defined or not, return
            // false.
            switch (type)
            {
                case OptionalAccessory.CeilingPanel:
                case OptionalAccessory.HighEfficiencyFilter65:
                case OptionalAccessory.HighEfficiencyFilter90:
                case OptionalAccessory.OptionConnectingKit:
                case OptionalAccessory.ElectricalHeater:
                case OptionalAccessory.PlenumChamber:
                case OptionalAccessory.FilterBox:
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// 周辺機器の種別が、1つのは互いになる内訳の種別を列挙する。
        /// </summary>
        /// <param name="type">周辺機器の種別</param>
        /// <returns>同じ内部の種別</returns>
        public static IEnumerable<OptionalAccessory> LimitedTypes(this OptionalAccessory type)
        {
            // Iterator method: nothing runs until the result is enumerated, and a kind that is not
            // limited to one yields an empty sequence rather than throwing.
            switch (type)
            {
                case OptionalAccessory.CeilingPanel:
                case OptionalAccessory.HighEfficiencyFilter65:
                case OptionalAccessory.HighEfficiencyFilter90:
                case OptionalAccessory.OptionConnectingKit:
                case OptionalAccessory.ElectricalHeater:
                    // These kinds each hold their own slot, so the result is just the input;
                    // HighEfficiencyFilter65, for example, yields only itself and is not grouped
                    // with HighEfficiencyFilter90.
                    yield return type;
                    break;

                case OptionalAccessory.PlenumChamber:
                case OptionalAccessory.FilterBox:
                    // PlenumChamber and FilterBox share one slot: either input yields both, in the
                    // order PlenumChamber then FilterBox.
                    yield return OptionalAccessory.PlenumChamber;
                    yield return OptionalAccessory.FilterBox;
                    break;
            }
        }

        /// <summary>
        /// 種別名の取得
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string TypeName(this OptionalAccessory value)
        {
            //対象の列挙を列挙名に変換
            string name = Enum.GetName(typeof(OptionalAccessory), value);

            //対象の列挙名からValueAttributeを取得する
            ValueAttribute[] attrs = typeof(OptionalAccessory).GetField(name).GetCustomAttributes(typeof(ValueAttribute), false) as ValueAttribute[];

            //ValueAttributeが０件なら空を返す
            if (attrs == null || attrs.Length == 0)
            {
                // A member without a ValueAttribute gets an empty name; when attributes exist,
                // only the first one's Value is used.
                return "";
            }

            //Attributeの種別を返す
            return attrs[0].Value.ToString();
        }
    }
}
