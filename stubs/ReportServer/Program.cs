// Stand-in for the report server of the report designer add-in (DataCommunications.DataCommunication's calls):
// reports, resources (report release XML), data object models and saved files, each an XML file in its data folder.
//   ReportServer PORT DATADIR      listens on http://127.0.0.1:PORT/{service}/{operation}
// DATADIR/dataobjects/{sjyid}.xml  data object models (<dataObject><model-info><title/>...<attributions><field SXID MC/>)
// DATADIR/reports/{bbid}.xml       report map infos (<ReportMapInfo BB_ID>), written by SaveReport
// DATADIR/resources/{zyid}.xml     resources (<resource zyid><wj_id/><zymc/><zyms/><lx/><wjnr/>), AddResource and SaveAttributeFile
// DATADIR/files/{wj_id}.xml        file records, written by SaveFile
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace ReportServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: ReportServer PORT DATADIR");
                return 2;
            }
            Store store = new Store(args[1]);
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + args[0] + "/");
            listener.Start();
            Console.WriteLine("report server on 127.0.0.1:" + args[0] + ", data in " + Path.GetFullPath(args[1]));
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Answer(context, store);
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine(ex.Message);
                    try { context.Response.Abort(); } catch { }
                }
            }
        }

        private static void Answer(HttpListenerContext context, Store store)
        {
            HttpListenerRequest request = context.Request;
            string operation = request.Url.AbsolutePath.TrimEnd('/');
            operation = operation.Substring(operation.LastIndexOf('/') + 1);
            string body = "";
            if (request.HasEntityBody)
            {
                using (StreamReader reader = new StreamReader(request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
            }
            int status = 200;
            string answer;
            try
            {
                answer = store.Handle(operation, request.QueryString, body);
            }
            catch (StoreException ex)
            {
                status = ex.Status;
                answer = ex.Message;
            }
            Console.WriteLine("{0} {1} {2}", request.HttpMethod, request.Url.PathAndQuery, status);
            byte[] bytes = Encoding.UTF8.GetBytes(answer ?? "");
            context.Response.StatusCode = status;
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }

    public class StoreException : Exception
    {
        public StoreException(int status, string message) : base(message) { Status = status; }
        public int Status { get; private set; }
    }

    /// <summary>The server's operations over its data folder.</summary>
    public class Store
    {
        private readonly string root;

        public Store(string root)
        {
            this.root = root;
            foreach (string d in new[] { "dataobjects", "reports", "resources", "files" })
                Directory.CreateDirectory(Path.Combine(root, d));
        }

        public string Handle(string operation, System.Collections.Specialized.NameValueCollection query, string body)
        {
            switch (operation)
            {
                case "GetReports":
                    return new XElement("Reports", Directory.GetFiles(Path.Combine(root, "reports"), "*.xml").OrderBy(f => f)
                        .Select(f => XElement.Load(f))).ToString();
                case "GetReport":
                    return ReadOrEmpty("reports", query["bbid"]);
                case "SaveReport":
                    {
                        XElement report = Parse(body);
                        Write("reports", (string)report.Attribute("BB_ID"), report);
                        return "success：保存报表成功";
                    }
                case "GetResource":
                    return ReadOrEmpty("resources", query["zyid"]);
                case "GetResourceVersionList":
                    return new XElement("Resources", new XAttribute("type", query["type"] ?? ""),
                        Directory.GetFiles(Path.Combine(root, "resources"), "*.xml").OrderBy(f => f).Select(f =>
                            new XElement("Resource", new XAttribute("zyid", Path.GetFileNameWithoutExtension(f)),
                                new XAttribute("version", File.GetLastWriteTimeUtc(f).ToString("yyyyMMddHHmmss"))))).ToString();
                case "GetDataObjectInputModel":
                    {
                        string model = ReadOrEmpty("dataobjects", query["sjyid"]);
                        if (model == "")
                            throw new StoreException(404, "no data object " + query["sjyid"]);
                        return model;
                    }
                case "AddResource":
                    {
                        XElement resource = Parse(body);
                        string zyid = (string)resource.Attribute("zyid");
                        string old = ReadOrEmpty("resources", zyid);
                        XElement content = old == "" ? null : XElement.Parse(old).Element("wjnr");
                        resource.SetElementValue("wjnr", content == null ? "" : content.Value);
                        Write("resources", zyid, resource);
                        return "success：添加资源成功";
                    }
                case "SaveFile":
                    {
                        XElement file = Parse(body);
                        string wjid = (string)file.Element("WJ_ID");
                        Write("files", wjid, file);
                        return wjid;
                    }
                case "SaveAttributeFile":
                    {
                        string zyid = query["zyid"];
                        string old = ReadOrEmpty("resources", zyid);
                        XElement resource = old == "" ? new XElement("resource", new XAttribute("zyid", zyid ?? "")) : XElement.Parse(old);
                        resource.SetElementValue("wjnr", body);
                        Write("resources", zyid, resource);
                        return "success：保存文件成功";
                    }
                default:
                    throw new StoreException(404, "no operation " + operation);
            }
        }

        private static XElement Parse(string body)
        {
            try
            {
                return XElement.Parse(body);
            }
            catch (Exception ex)
            {
                throw new StoreException(400, ex.Message);
            }
        }

        /// <summary>An id names a file of its folder: letters, digits and a few marks only.</summary>
        private string PathOf(string folder, string id)
        {
            if (string.IsNullOrEmpty(id) || id.Any(c => !(char.IsLetterOrDigit(c) || c == '-' || c == '_' || c == '.')) || id.StartsWith("."))
                throw new StoreException(400, "bad id: " + id);
            return Path.Combine(root, folder, id + ".xml");
        }

        private string ReadOrEmpty(string folder, string id)
        {
            string path = PathOf(folder, id);
            return File.Exists(path) ? File.ReadAllText(path, Encoding.UTF8) : "";
        }

        private void Write(string folder, string id, XElement content)
        {
            content.Save(PathOf(folder, id));
        }
    }
}
