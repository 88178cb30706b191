/*
 * Sends HTTP requests to a report server through one lazily created instance. Each public method
 * names a server operation and its query pairs, then calls Get for reads or Post for writes. Both
 * build the address through Url and return the reply body as text. Each call opens and disposes
 * its own WebClient, so no connection state carries over between calls. A network or HTTP error
 * raises a WebException, which is not caught here and so reaches the caller.
 */
using System;
using System.Net;
using System.Text;

namespace DataCommunications
{
    /// <summary>
    /// 报表服务器的通信客户端：http://服务地址:端口/服务名/操作
    /// </summary>
    public class DataCommunication
    {
        private static DataCommunication instance;

        private DataCommunication()
        {
        }

        /// <summary>
        /// Creates the instance on the first call and returns that same object on every later call.
        /// </summary>
        public static DataCommunication GetInstance()
        {
            if (instance == null)
            {
                instance = new DataCommunication();
            }
            return instance;
        }

        /// <summary>
        /// 报表列表：&lt;Reports&gt;&lt;ReportMapInfo BB_ID=".."&gt;&lt;BBGS/&gt;&lt;BBMC/&gt;...
        /// </summary>
        public string GetReports(string ip, string service, string port)
        {
            return Get(ip, service, port, "GetReports");
        }

        /// <summary>
        /// 报表映射信息（ReportMapInfo）
        /// </summary>
        public string GetReport(string ip, string service, string port, string xtid, string bbid)
        {
            return Get(ip, service, port, "GetReport", "xtid", xtid, "bbid", bbid);
        }

        public string SaveReport(string ip, string service, string port, string xtid, string reportXml)
        {
            // The XML goes in the body as UTF-8 bytes, while xtid is sent in the query string.
            return Post(ip, service, port, Encoding.UTF8.GetBytes(reportXml), "SaveReport", "xtid", xtid);
        }

        /// <summary>
        /// 资源（报表发布组件）：&lt;resource zyid=".."&gt;&lt;zymc/&gt;&lt;zyms/&gt;&lt;wj_id/&gt;&lt;wjnr/&gt;
        /// </summary>
        public string GetResource(string ip, string service, string port, string zyid)
        {
            return Get(ip, service, port, "GetResource", "zyid", zyid);
        }

        public string GetResourceVersionList(string ip, string service, string port, string type)
        {
            return Get(ip, service, port, "GetResourceVersionList", "type", type);
        }

        /// <summary>
        /// 数据对象的输入模型：&lt;dataObject&gt;&lt;model-info&gt;&lt;title/&gt;&lt;/model-info&gt;&lt;attributions&gt;&lt;field SXID MC/&gt;...
        /// </summary>
        public string GetDataObjectInputModel(string ip, string service, string port, string xtid, string sjyid)
        {
            return Get(ip, service, port, "GetDataObjectInputModel", "xtid", xtid, "sjyid", sjyid);
        }

        public string AddResource(string ip, string service, string port, string xtid, string resourceXml)
        {
            return Post(ip, service, port, Encoding.UTF8.GetBytes(resourceXml), "AddResource", "xtid", xtid);
        }

        public string SaveFile(string ip, string service, string port, string fileXml)
        {
            return Post(ip, service, port, Encoding.UTF8.GetBytes(fileXml), "SaveFile");
        }

        /// <summary>
        /// 保存资源的文件内容
        /// </summary>
        public string SaveAttributeFile(string ip, string service, string port, string zyid, byte[] content)
        {
            // The content bytes are posted unchanged, unlike the string-based writes, so the
            // caller decides their encoding.
            return Post(ip, service, port, content, "SaveAttributeFile", "zyid", zyid);
        }

        private static string Url(string ip, string service, string port, string operation, string[] args)
        {
            StringBuilder url = new StringBuilder("http://" + ip + ":" + port + "/" + service + "/" + operation);
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                url.Append(i == 0 ? "?" : "&");
                url.Append(args[i]).Append("=").Append(Uri.EscapeDataString(args[i + 1] ?? ""));
            }
            return url.ToString();
        }

        private static string Get(string ip, string service, string port, string operation, params string[] args)
        {
            using (WebClient client = new WebClient())
            {
                // Sets the encoding DownloadString uses to turn the reply bytes into a string.
                client.Encoding = Encoding.UTF8;
                return client.DownloadString(Url(ip, service, port, operation, args));
            }
        }

        private static string Post(string ip, string service, string port, byte[] body, string operation, params string[] args)
        {
            using (WebClient client = new WebClient())
            {
                // The reply bytes are decoded as UTF-8 whatever the response headers say.
                byte[] answer = client.UploadData(Url(ip, service, port, operation, args), "POST", body);
                return Encoding.UTF8.GetString(answer);
            }
        }
    }
}
