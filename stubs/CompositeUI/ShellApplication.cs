// Stand-in for the Composite UI Application Block: the application host that shows a splash,
// builds the root work item and the shell, loads the modules of ProfileCatalog.xml and runs the
// shell.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;

namespace Microsoft.Practices.CompositeUI.WinForms
{
    public class SplashFormShellApplication<TWorkItem, TShell, TSplash>
        where TWorkItem : WorkItem, new()
        where TShell : Form
        where TSplash : Form, new()
    {
        public TWorkItem RootWorkItem { get; private set; }
        public TShell Shell { get; private set; }

        public void Run()
        {
            Application.EnableVisualStyles();
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
            Application.ThreadException += (sender, e) => OnUnhandledException(sender, new UnhandledExceptionEventArgs(e.Exception, false));
            AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
            try
            {
                TSplash splash = new TSplash();
                splash.Show();
                Application.DoEvents();

                RootWorkItem = new TWorkItem();
                RootWorkItem.BuildUp(RootWorkItem);
                Shell = RootWorkItem.Items.AddNew<TShell>("Shell");
                AfterShellCreated();
                LoadModules();
                RootWorkItem.Run();

                splash.Close();
                try
                {
                    Application.Run(Shell);
                }
                catch (ObjectDisposedException) when (Shell.IsDisposed)
                {
                    // Mono throws here when the shell closed itself while loading; the run is over.
                }
            }
            catch (Exception ex)
            {
                OnUnhandledException(this, new UnhandledExceptionEventArgs(ex, true));
            }
        }

        protected virtual void AfterShellCreated()
        {
        }

        public virtual void OnUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            MessageBox.Show(e.ExceptionObject.ToString());
        }

        /// <summary>
        /// Builds and loads every ModuleInit of the assemblies that ProfileCatalog.xml beside the
        /// program lists as ModuleInfo AssemblyFile.
        /// </summary>
        private void LoadModules()
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            string catalog = Path.Combine(folder, "ProfileCatalog.xml");
            if (!File.Exists(catalog))
            {
                return;
            }
            XmlDocument doc = new XmlDocument();
            doc.Load(catalog);
            foreach (XmlElement info in doc.GetElementsByTagName("ModuleInfo"))
            {
                Assembly module = Assembly.LoadFrom(Path.Combine(folder, info.GetAttribute("AssemblyFile")));
                foreach (Type type in module.GetTypes().Where(t => typeof(ModuleInit).IsAssignableFrom(t) && !t.IsAbstract))
                {
                    ((ModuleInit)RootWorkItem.AddNew(type, type.FullName)).Load();
                }
            }
        }
    }
}
