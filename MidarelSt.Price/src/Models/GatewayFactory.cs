/*
 * Builds a Gateway whose connection string comes from app settings. With no guid, the
 * "ConnectionString" pattern is filled with the all-users app data path. With a guid, the
 * "ProjectConnectionString" pattern is filled with the local user app data path as {0} and the
 * guid as {1}.
 */
using VALRIVIA.Framework.Util;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// Gatewayのインスタンスを生成するファクトリクラスの表現を取得します。
    /// </summary>
    public static class GatewayFactory
    {
        public static IGateway Create()
        {
            // Passes an empty guid, which takes the default price list branch; a null guid takes
            // the same branch.
            return Create("");
        }

        public static IGateway Create(string guid)
        {
            string connectionString = "";

            // NOTE: デフォルトの料金リストは、ProgramDataフォルダの直下から取得しにいく

            if (string.IsNullOrEmpty(guid))
            {
                connectionString = string.Format(AppUtils.GetAppSetting("ConnectionString")
                                                , Midarel.Common.Util.AppUtils.GetAllUsersAppDataPath());
            }
            else
            {
                connectionString = string.Format(AppUtils.GetAppSetting("ProjectConnectionString")
                                                 , Midarel.Common.Util.AppUtils.GetLocalUsersAppDataPath()
                                                 , guid);
            }

            return new Gateway(guid, connectionString);
        }
    }
}
