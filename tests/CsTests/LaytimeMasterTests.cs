using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// Laytime Master started by LordeNoApplication.Main, in an application domain whose entry
    /// assembly it is and whose .config points the addresses at the server stand-in on 127.0.0.1.
    /// </summary>
    public class LaytimeMasterTests
    {
        /// <summary>
        /// The same number goes on the server's command line and into both addresses written to the
        /// config.
        /// </summary>
        const int Port = 18092;
        /// <summary>
        /// Static fields exist once per application domain, so the list that fills up is the
        /// program domain's copy set by Watch. The test domain's copy stays empty.
        /// </summary>
        static readonly List<string> Seen = new List<string>();
        static Timer answering;
        /// <summary>
        /// Keeps the welcome form from being handled twice, since it stays open on the ticks before
        /// the queued submit and close run.
        /// </summary>
        static bool submitted;

        [Fact]
        public void RunsToTheShellInLaytimeModeAndTheRefusedSubscriptionEndsInTheModuleFailedShutdown()
        {
            string bin = AppDomain.CurrentDomain.BaseDirectory;
            // Named by process id, so runs in separate processes use separate folders.
            string data = Path.Combine(Path.GetTempPath(), "laytime-tests-" + Process.GetCurrentProcess().Id);
            string local = "http://127.0.0.1:" + Port;
            Func<string, string, XElement> setting = (name, value) => new XElement("setting", new XAttribute("name", name), new XAttribute("serializeAs", "String"), new XElement("value", value));
            Directory.CreateDirectory(Path.Combine(data, "server", "versions"));
            // The published version is the one running, so the start-up update check finds none newer.
            File.WriteAllText(Path.Combine(data, "server", "versions", "sofmaster.txt"), "0.0.0.0 2099-12-31 " + local + "/setup.msi");
            // The settings are read from the .config beside the entry assembly, as in a real start.
            string config = Path.Combine(bin, "Laytime Master.exe.config");
            new XElement("configuration",
                new XElement("configSections",
                    new XElement("sectionGroup", new XAttribute("name", "applicationSettings"), new XAttribute("type", "System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"),
                        new XElement("section", new XAttribute("name", "LordeNo.CommonModule.My.MySettings"), new XAttribute("type", "System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")))),
                new XElement("applicationSettings",
                    new XElement("LordeNo.CommonModule.My.MySettings",
                        setting("PeldaTra_com_telmevio_downloads_Service1", local + "/webservice/Service1.asmx"),
                        setting("SubscriptionUrl", local)))).Save(config);
            // Mono takes the per-user application data folder from XDG_CONFIG_HOME. Setting it
            // keeps the program's user files in the temporary folder, and the server process
            // inherits it.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(data, "config"));

            using (Process server = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(bin, "webservices.exe") + "\" " + Port + " \"" + Path.Combine(data, "server") + "\"") { UseShellExecute = false, RedirectStandardOutput = true }))
            {
                try
                {
                    // The server prints this line only after its listener has started, so the
                    // program's first call finds it listening.
                    server.StandardOutput.ReadLine();
                    AppDomain program = AppDomain.CreateDomain("Laytime Master", null, new AppDomainSetup { ApplicationBase = bin, ConfigurationFile = config });
                    // DoCallBack runs the static Watch inside the new domain, so its timer exists
                    // before the program's first form.
                    program.DoCallBack(Watch);
                    // Blocks until the program's Main returns, after its shell has closed.
                    program.ExecuteAssembly(Path.Combine(bin, "Laytime Master.exe"));
                    // List<string> is serializable, so this is a copy of the program domain's
                    // list.
                    List<string> log = (List<string>)program.GetData("seen");

                    Assert.Equal(new[]
                    {
                        "welcome form",
                        "message: No active subscription was found for someone@example.com",
                        "message: This version of Telmevio Master Suite has expired. Please obtain the latest version at www.telmevio.com.",
                        "menus: &File|&Edit|&Statement|&Web Tools|&Help",
                        "edit: &Undo|&Redo|-|Cu&t|&Copy|&Paste|&Delete|-|Select &All|-|P&roperties",
                        "web tools: &Visit Website|&Get Shared Statement Data|&Check for Program Update",
                        "help: -|&Purchase Subscription|Check for &Notices|Send &Feedback to Telmevio|-|&Quickstart Video|-|&About Laytime Master",
                        "closing cancelled: False",
                        "disposed"
                    }, log.Select(s => s.StartsWith("message: No active") ? s.Substring(0, s.IndexOf(" (")) : s));
                }
                finally
                {
                    // The server loops for ever, so it is killed even when an assertion fails.
                    server.Kill();
                }
            }
        }

        /// <summary>
        /// Runs in the program's domain: answers its dialogs as a user would (the welcome form gets an
        /// email address and Submit, then is closed), notes their messages, and when the expiry message
        /// shows, the shell's menus and then its close and disposal.
        /// </summary>
        public static void Watch()
        {
            AppDomain.CurrentDomain.SetData("seen", Seen);
            answering = new Timer { Interval = 50 };
            answering.Tick += (sender, e) =>
            {
                // Only dialogs shown modally and still visible count. The snapshot with ToList
                // lets handlers close forms during the loop.
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList())
                {
                    // A dialog whose type has a private instance field msgbox_text is treated as a
                    // message box, and that field supplies its text.
                    FieldInfo text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    if (f.Name == "WelcomeForm" && !submitted)
                    {
                        submitted = true;
                        Seen.Add("welcome form");
                        f.Controls.Find("EmailTextbox", true)[0].Text = "someone@example.com";
                        // After this tick, so that the timer answers the message box the submit shows.
                        f.BeginInvoke(new Action(() =>
                        {
                            ((Button)f.Controls.Find("SubmitButton", true)[0]).PerformClick();
                            // This runs only after PerformClick returns, which is after the timer
                            // has answered the message box the submit opened.
                            f.Close();
                        }));
                    }
                    else if (text != null && f.DialogResult == DialogResult.None)
                    {
                        // A dialog given a result may still be listed on the next tick. Checking
                        // DialogResult for None keeps each message from being recorded twice.
                        Seen.Add("message: " + text.GetValue(f));
                        if (((string)text.GetValue(f)).Contains("has expired"))
                        {
                            Form shell = Application.OpenForms.Cast<Form>().First(o => o.Name == "MainForm");
                            // Indexes 1, 3 and 4 are Edit, Web Tools and Help in the expected menu
                            // order.
                            ToolStripItemCollection menus = shell.MainMenuStrip.Items;
                            Seen.Add("menus: " + Texts(menus));
                            Seen.Add("edit: " + Texts(((ToolStripMenuItem)menus[1]).DropDownItems));
                            Seen.Add("web tools: " + Texts(((ToolStripMenuItem)menus[3]).DropDownItems));
                            Seen.Add("help: " + Texts(((ToolStripMenuItem)menus[4]).DropDownItems));
                            // The expected log needs a close that is not cancelled, followed by
                            // disposal.
                            shell.FormClosing += (s, c) => Seen.Add("closing cancelled: " + c.Cancel);
                            shell.Disposed += (s, d) => Seen.Add("disposed");
                        }
                        // Setting DialogResult on a modal form ends its ShowDialog, so the program
                        // goes on.
                        f.DialogResult = DialogResult.OK;
                    }
                    else if (text == null && f.Name != "WelcomeForm")
                    {
                        Seen.Add("dialog: " + f.Name);
                        f.DialogResult = DialogResult.Cancel;
                    }
                }
            };
            // A Windows Forms timer ticks only while this thread pumps messages, that is, once the
            // program runs its message loop or a modal dialog.
            answering.Start();
        }

        static string Texts(ToolStripItemCollection items)
        {
            // Separators become "-", matching entries such as "&Undo|&Redo|-|Cu&t".
            return string.Join("|", items.Cast<ToolStripItem>().Select(i => i is ToolStripSeparator ? "-" : i.Text));
        }
    }
}
