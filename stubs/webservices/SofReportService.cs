// Stand-in for the Telmevio MasterLink web service SofReportService.asmx: keeps each uploaded
// SOF report in the data folder (reports/<public key>.xml) and hands it back by its public key.
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace WebServices
{
    static class SofReportService
    {
        static readonly Regex KeyFormat = new Regex(@"^[0-9a-zA-Z]{6}\.\d+$");
        static readonly Random Random = new Random();

        static string Folder
        {
            get { return Path.Combine(Program.DataFolder, "reports"); }
        }

        public static XElement Answer(XElement call)
        {
            XNamespace ns = call.Name.Namespace;
            XElement parameter = call.Elements().FirstOrDefault();
            switch (call.Name.LocalName)
            {
                case "CreateOrUpdateSofReport":
                    XElement stored = Store(parameter);
                    return Program.Result(call, Response(ns, null, stored.Elements()));
                case "LoadSofReport":
                    string key = (string)parameter ?? "";
                    XElement report = Load(key);
                    if (report == null)
                        return Program.Result(call, Response(ns, "The MasterLink code " + key + " is unknown.", null));
                    // Readers get the report without the private key that allows replacing it.
                    return Program.Result(call, Response(ns, null, report.Elements().Where(e => e.Name.LocalName != "SofReportPrivateKey")));
            }
            throw new InvalidOperationException("SofReportService has no operation " + call.Name.LocalName + ".");
        }

        static XElement[] Response(XNamespace ns, string error, object report)
        {
            var errors = new XElement(ns + "Errors", error == null ? null : new XElement(ns + "string", error));
            return report == null ? new[] { errors } : new[] { errors, new XElement(ns + "SofReport", report) };
        }

        // A report whose key pair matches a stored one replaces it; any other gets a new pair.
        static XElement Store(XElement report)
        {
            Directory.CreateDirectory(Folder);
            string publicKey = (string)Program.Child(report, "SofReportPublicKey") ?? "";
            string privateKey = (string)Program.Child(report, "SofReportPrivateKey") ?? "";
            XElement stored = Load(publicKey);
            if (stored == null || privateKey.Length == 0 || (string)Program.Child(stored, "SofReportPrivateKey") != privateKey)
            {
                int number = Directory.GetFiles(Folder, "*.xml").Length + 1;
                do
                {
                    publicKey = new string(Enumerable.Range(0, 6).Select(i => "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ"[Random.Next(62)]).ToArray()) + "." + number;
                } while (File.Exists(Path.Combine(Folder, publicKey + ".xml")));
                privateKey = Guid.NewGuid().ToString("N");
            }
            SetChild(report, "SofReportPublicKey", publicKey);
            SetChild(report, "SofReportPrivateKey", privateKey);
            report.Save(Path.Combine(Folder, publicKey + ".xml"));
            return report;
        }

        static XElement Load(string publicKey)
        {
            string file = Path.Combine(Folder, publicKey + ".xml");
            return KeyFormat.IsMatch(publicKey) && File.Exists(file) ? XElement.Load(file) : null;
        }

        static void SetChild(XElement parent, string localName, string value)
        {
            XElement child = Program.Child(parent, localName);
            if (child == null)
                parent.AddFirst(child = new XElement(parent.Name.Namespace + localName));
            child.RemoveAttributes();
            child.Value = value;
        }
    }
}
