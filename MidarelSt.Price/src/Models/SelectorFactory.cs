/*
 * Builds the selector used for price lookups: the gateway for guid as primary and the default
 * gateway as master, each initialized before being wrapped in FungibleSelector.
 */
namespace Midarel.St.Price.Models
{
    /// <summary>
    /// Selectorのインスタンスを生成するファクトリクラスの表現を取得します。
    /// </summary>
    public static class SelectorFactory
    {
        public static ISelector Create(string guid)
        {
            var newSelector = GatewayFactory.Create(guid);
            var masterSelector = GatewayFactory.Create();

            newSelector.Initialize();
            masterSelector.Initialize();

            return new FungibleSelector(newSelector as ISelector, masterSelector as ISelector);
        }
    }
}
