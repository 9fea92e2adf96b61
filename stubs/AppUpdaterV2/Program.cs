// Stand-in for the Telmevio updater program AppUpdaterV2.exe. It downloads and installs
// nothing: it records the request (the process id of the program to restart and the download
// address) as a line in AppUpdaterV2.log beside itself, and exits.
using System;
using System.IO;

namespace AppUpdaterV2
{
    static class Program
    {
        static int Main(string[] args)
        {
            string processId = args.Length > 0 ? args[0] : "";
            string url = args.Length > 1 ? args[1] : "";
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppUpdaterV2.log"),
                DateTime.Now.ToString("s") + "\tupdate process " + processId + " from " + url + Environment.NewLine);
            return args.Length == 2 ? 0 : 1;
        }
    }
}
