/*
 * Shared connection values that start empty. DataSourcesEditor passes all three to each model
 * request, so they must be set first.
 */
namespace Model.DataAccess
{
    /// <summary>
    /// 数据访问的服务器连接参数
    /// </summary>
    public static class DC
    {
        public static string ip = "";
        public static string serviceName = "";
        public static string port = "";
    }
}

namespace Model.Configuration
{
}

namespace Model.Extended
{
}
