// Stand-in for the Telmevio servers: one local HTTP server that answers the downloads web
// services (Service1.asmx, SofReportService.asmx) and the subscription server from a data
// folder of its own. Usage: webservices.exe PORT [DATAFOLDER]
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace WebServices
{
    static class Program
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        internal static string DataFolder;

        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: webservices.exe PORT [DATAFOLDER]");
                return 2;
            }
            DataFolder = Path.GetFullPath(args.Length > 1 ? args[1] : "data");
            Directory.CreateDirectory(DataFolder);
            string prefix = "http://127.0.0.1:" + int.Parse(args[0]) + "/";
            var listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            Console.WriteLine("Listening on " + prefix + " with data in " + DataFolder);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Handle(context);
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine(ex);
                    Reply(context.Response, 500, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(ex.Message));
                }
            }
        }

        static void Handle(HttpListenerContext context)
        {
            string path = context.Request.Url.AbsolutePath;
            Func<XElement, XElement> service;
            if (path.Equals("/subscription/validate", StringComparison.OrdinalIgnoreCase))
            {
                Reply(context.Response, 200, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(Subscription.Validate(context.Request.QueryString)));
                return;
            }
            else if (path.Equals("/webservice/Service1.asmx", StringComparison.OrdinalIgnoreCase))
                service = Service1.Answer;
            else if (path.Equals("/webservice/SofReportService.asmx", StringComparison.OrdinalIgnoreCase))
                service = SofReportService.Answer;
            else
            {
                Reply(context.Response, 404, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("Not found: " + path));
                return;
            }

            XElement answer;
            try
            {
                XElement call = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
                answer = service(call);
            }
            catch (Exception ex)
            {
                answer = new XElement(Soap + "Fault",
                    new XElement("faultcode", "soap:Server"),
                    new XElement("faultstring", ex.Message),
                    new XElement("detail"));
                Reply(context.Response, 500, "text/xml; charset=utf-8", Envelope(answer));
                return;
            }
            // One-way operations get an empty envelope: Mono's client keeps the connection of an
            // asynchronous call whose answer has no body, and with two kept every later call waits.
            Reply(context.Response, 200, "text/xml; charset=utf-8", Envelope(answer));
        }

        static byte[] Envelope(XElement content)
        {
            var envelope = new XElement(Soap + "Envelope",
                new XAttribute(XNamespace.Xmlns + "soap", Soap),
                new XElement(Soap + "Body", content));
            using (var stream = new MemoryStream())
            {
                using (XmlWriter writer = XmlWriter.Create(stream, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
                    new XDocument(envelope).Save(writer);
                return stream.ToArray();
            }
        }

        static void Reply(HttpListenerResponse response, int status, string contentType, byte[] body)
        {
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }

        // The wrapped answer of a SOAP operation: <opResponse><opResult>content</opResult></opResponse>.
        internal static XElement Result(XElement call, object content)
        {
            XNamespace ns = call.Name.Namespace;
            return new XElement(ns + (call.Name.LocalName + "Response"),
                new XElement(ns + (call.Name.LocalName + "Result"), content));
        }

        internal static XElement Child(XElement parent, string localName)
        {
            return parent.Elements().FirstOrDefault(e => e.Name.LocalName == localName);
        }

        // Appends one tab-separated line to a file in the data folder.
        internal static void Append(string fileName, params string[] fields)
        {
            string line = string.Join("\t", fields.Select(f => (f ?? "").Replace("\r\n", "\n").Replace("\n", "\\n").Replace("\t", " ")));
            File.AppendAllText(Path.Combine(DataFolder, fileName), line + Environment.NewLine);
        }
    }
}
