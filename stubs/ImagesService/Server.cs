// Stands in for the image gallery web service that ImagesWin calls through its web reference
// ImagesWS.cImages: a SOAP 1.1 server on 127.0.0.1 whose ReturnImages(category) answers with a zip
// of the images in its data folder for that category (data/<category>/, subfolders included).
using System;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

namespace ImagesService
{
    public sealed class Server : IDisposable
    {
        const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        const string ServiceNs = "http://tempuri.org/";

        readonly HttpListener listener = new HttpListener();
        readonly string dataDir;

        // prefix: e.g. "http://127.0.0.1:8712/"; dataDir holds one folder of images per category.
        public Server(string prefix, string dataDir)
        {
            this.dataDir = dataDir;
            listener.Prefixes.Add(prefix);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception) { }
                finally { context.Response.Close(); }
            }
        }

        void Answer(HttpListenerContext context)
        {
            var response = context.Response;
            byte[] body;
            try
            {
                var request = new XmlDocument();
                request.Load(context.Request.InputStream);
                var ns = new XmlNamespaceManager(request.NameTable);
                ns.AddNamespace("soap", SoapNs);
                ns.AddNamespace("s", ServiceNs);
                var category = request.SelectSingleNode("/soap:Envelope/soap:Body/s:ReturnImages/s:category", ns);
                if (category == null)
                    throw new ArgumentException("The request is no ReturnImages call with a category.");
                body = Envelope(w =>
                {
                    w.WriteStartElement("ReturnImagesResponse", ServiceNs);
                    w.WriteElementString("ReturnImagesResult", ServiceNs, Convert.ToBase64String(ReturnImages(XmlConvert.ToInt32(category.InnerText))));
                    w.WriteEndElement();
                });
                response.StatusCode = 200;
            }
            catch (Exception ex)
            {
                body = Envelope(w =>
                {
                    w.WriteStartElement("soap", "Fault", SoapNs);
                    w.WriteElementString("faultcode", "soap:Server");
                    w.WriteElementString("faultstring", "Server was unable to process request. ---> " + ex.Message);
                    w.WriteElementString("detail", "");
                    w.WriteEndElement();
                });
                response.StatusCode = 500;
            }
            response.ContentType = "text/xml; charset=utf-8";
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
        }

        // The zip of every file under data/<category>, named by its path inside that folder.
        byte[] ReturnImages(int category)
        {
            var folder = Path.Combine(dataDir, category.ToString());
            if (!Directory.Exists(folder))
                throw new ArgumentException("There is no image gallery for category " + category + ".");
            using (var buffer = new MemoryStream())
            {
                using (var zip = new ZipArchive(buffer, ZipArchiveMode.Create))
                {
                    foreach (var file in Directory.GetFiles(folder, "*", SearchOption.AllDirectories))
                    {
                        var name = file.Substring(folder.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, '/');
                        zip.CreateEntryFromFile(file, name);
                    }
                }
                return buffer.ToArray();
            }
        }

        static byte[] Envelope(Action<XmlWriter> writeBody)
        {
            var text = new MemoryStream();
            using (var w = XmlWriter.Create(text, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                w.WriteStartElement("soap", "Envelope", SoapNs);
                w.WriteAttributeString("xmlns", "xsi", null, "http://www.w3.org/2001/XMLSchema-instance");
                w.WriteAttributeString("xmlns", "xsd", null, "http://www.w3.org/2001/XMLSchema");
                w.WriteStartElement("soap", "Body", SoapNs);
                writeBody(w);
                w.WriteEndElement();
                w.WriteEndElement();
            }
            return text.ToArray();
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
