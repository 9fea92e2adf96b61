/*
 * Starts the program as a Composite UI shell application with a splash form, a main form and a
 * root work item. Once the shell exists, it registers the main form's menus, status strip and tool
 * strip as named extension sites and connects the exit and about menu items to commands. Any
 * unhandled exception is shown in a message box with its message and stack trace and those of each
 * inner exception, and then the process exits.
 */
using Microsoft.Practices.CompositeUI;
using Microsoft.Practices.CompositeUI.WinForms;
using LordeNo.CommonModule;
using LordeNo.WinLibrary;
using System;
using System.Windows.Forms;

namespace LaytimeMaster
{
    public class LordeNoApplication : SplashFormShellApplication<LordeNoWorkItem, MainForm, Splash>
    {
        [STAThread()]
        public static void Main()
        {
            LordeNoApplication theApplication = new LordeNoApplication();
            theApplication.Run();
        }

        protected override void AfterShellCreated()
        {
            base.AfterShellCreated();



            // Each constant names a UI extension site backed by a control that the main form
            // exposes.
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.MAINMENU, Shell.MyMainMenuStrip);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.MAINSTATUS, Shell.MyStatusStrip);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.FILE, Shell.FileMenu);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.FILEDD, Shell.FileMenuItemsSite);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.EDIT, Shell.EditMenu);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.HELP, Shell.HelpMenu);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.HELPDD, Shell.HelpMenuItemsSite);
            RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.TOOLSTRIP, Shell.MyToolStrip);

            // Clicking the shell's exit and about menu items invokes the root work item's FileExit
            // and HelpAbout commands.
            RootWorkItem.Commands["FileExit"].AddInvoker(Shell.FileExit, "Click");
            RootWorkItem.Commands["HelpAbout"].AddInvoker(Shell.HelpAbout, "Click");

            MenuManagers.EditMenuManager theMenuManager = new MenuManagers.EditMenuManager();
            theMenuManager.ConnectMenus(Shell.EditMenu);
        }

        public override void OnUnhandledException(object sender, System.UnhandledExceptionEventArgs e)
        {
            System.Exception ex = e.ExceptionObject as System.Exception;
            if (ex != null)
            {
                MessageBox.Show(BuildExceptionString(ex));
            }
            else
            {
                MessageBox.Show("An Exception has occured, unable to get details");
            }
            // Exit code 0 is returned even after a failure, and the process ends once the message
            // box is closed.
            System.Environment.Exit(0);
        }

        private string BuildExceptionString(System.Exception exception)
        {
            string exceptionString = exception.Message + System.Environment.NewLine + exception.StackTrace;
            // The loop walks outward to inward, so for A wrapping B wrapping C the text is A's,
            // then B's, then C's, each inner one prefixed by an InnerException header.
            while (exception.InnerException != null)
            {
                exceptionString += this.BuildInnerExceptionString(exception.InnerException);
                exception = exception.InnerException;
            }
            return exceptionString;
        }

        private string BuildInnerExceptionString(System.Exception innerException)
        {
            return System.Environment.NewLine + " InnerException " + System.Environment.NewLine + innerException.Message + System.Environment.NewLine + innerException.StackTrace;
        }
    }
}
