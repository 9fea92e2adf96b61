// Stand-in for the Telmevio downloads web service Service1.asmx: update check, notices,
// feedback and activity log, answered from and recorded in the data folder.
using System;
using System.Globalization;
using System.IO;
using System.Xml;
using System.Xml.Linq;

namespace WebServices
{
    static class Service1
    {
        public static XElement Answer(XElement call)
        {
            Func<string, string> arg = name => (string)Program.Child(call, name) ?? "";
            switch (call.Name.LocalName)
            {
                case "getAppVersion":
                    return Program.Result(call, NewestVersion(call.Name.Namespace, arg("appName")));
                case "n":
                    return Program.Result(call, ReadText("notices", arg("b")));
                case "g":
                    return Program.Result(call, ReadText("prompts", arg("b")));
                case "a":
                    Program.Append("activity.log", arg("c"), arg("e"), arg("b"), arg("d"));
                    return null;
                case "h":
                    Program.Append("feedback.log", arg("c"), arg("e"), arg("b"), arg("d"));
                    return null;
                case "f":
                    Program.Append("feedback.log", arg("c"), arg("e"), "", arg("d"));
                    return null;
            }
            throw new InvalidOperationException("Service1 has no operation " + call.Name.LocalName + ".");
        }

        // versions/<appName>.txt holds one release a line: version, must-use-by date, download address.
        static XElement[] NewestVersion(XNamespace ns, string appName)
        {
            string file = Path.Combine(Program.DataFolder, "versions", appName + ".txt");
            string[] newest = null;
            if (File.Exists(file))
                foreach (string line in File.ReadAllLines(file))
                {
                    string[] fields = line.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                    if (fields.Length == 3 && (newest == null || new Version(fields[0]) > new Version(newest[0])))
                        newest = fields;
                }
            if (newest == null)
                throw new InvalidOperationException("No version of " + appName + " is published.");
            DateTime mustUseBy = DateTime.Parse(newest[1], CultureInfo.InvariantCulture);
            return new[]
            {
                new XElement(ns + "DownloadUrl", newest[2]),
                new XElement(ns + "MustUseByDate", mustUseBy.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)),
                new XElement(ns + "ApplicationVersionNumber", newest[0])
            };
        }

        // <folder>/<appName>.txt holds the text; no file means none.
        static string ReadText(string folder, string appName)
        {
            string file = Path.Combine(Program.DataFolder, folder, appName + ".txt");
            return File.Exists(file) ? File.ReadAllText(file).Trim() : "";
        }
    }
}
