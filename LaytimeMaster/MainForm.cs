using Microsoft.Practices.CompositeUI;
using Microsoft.Practices.CompositeUI.Services;
using Microsoft.Practices.ObjectBuilder;
using Microsoft.Practices.CompositeUI.Commands;
using Microsoft.Practices.CompositeUI.EventBroker;
using LordeNo.WinLibrary;
using System;
using System.Windows.Forms;

namespace LaytimeMaster
{
    /// <summary>
    /// The main application form.
    /// </summary>
    public partial class MainForm : Form
    {
        private WorkItem workItem;
        private IWorkItemTypeCatalogService workItemTypeCatalog;

        /// <summary>
        /// Gates FormClosing. While false, every close attempt is cancelled and turned into a shutdown
        /// request. Only the applicationshutdown and modulefailed subscriptions and the expiry check set it to true.
        /// </summary>
        private bool mOkToShutdown = false;

        public MainForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Initializes a new instance of this class and passes in some services.
        /// </summary>
        [InjectionConstructor()]
        public MainForm(WorkItem workItem, IWorkItemTypeCatalogService workItemTypeCatalog) : this()
        {
            this.workItem = workItem;
            this.workItemTypeCatalog = workItemTypeCatalog;
        }

        [CommandHandler("FileExit")]
        public void OnFileExit(object sender, System.EventArgs e)
        {
            try
            {
                // Exit goes through FormClosing, so it becomes a shutdown request.
                this.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        [CommandHandler("HelpAbout")]
        public void OnHelpAbout(object sender, System.EventArgs e)
        {
            try
            {
                AboutBox1 aboutDialog = new AboutBox1();
                aboutDialog.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        [EventSubscription("topic://LordeNoWin/titleupdate", Thread = ThreadOption.UserInterface)]
        public void OnTitleUpdate(object sender, TitleEventArgs e)
        {
            try
            {
                this.Text = e.TitleText;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        [EventSubscription("topic://LordeNoWin/applicationshutdown", Thread = ThreadOption.UserInterface)]
        public void OnApplicationShutdown(object sender, System.EventArgs e)
        {
            mOkToShutdown = true;
            this.Close();
        }

        [EventSubscription("topic://LordeNoWin/modulefailed", Thread = ThreadOption.UserInterface)]
        public void OnModuleFailed(object sender, EventArgs e)
        {
            // Only lets the next Close skip the shutdown request.
            mOkToShutdown = true;
        }

        [EventPublication("topic://LordeNoWin/applicationshutdownrequested", PublicationScope.Global)]
        public event EventHandler<System.EventArgs> ApplicationShutdownRequestedEvent;

        protected virtual void OnApplicationShutdownRequested()
        {
            ApplicationShutdownRequestedEvent?.Invoke(this, new EventArgs());
        }

        [EventSubscription("topic://LordeNoWin/statusupdate", Thread = ThreadOption.UserInterface)]
        public void OnStatusUpdate(object sender, StatusEventArgs e)
        {
            try
            {
                this.ToolStripStatusLabel1.Text = e.StatusText;
                this.Cursor = e.Cursor;
                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (mOkToShutdown == false)
            {
                // stay around to shutdown workspaces and such
                e.Cancel = true;
                OnApplicationShutdownRequested();
            }
        }

        private void MainForm_Load(object sender, EventArgs e)
        {
            if (DateTime.Today > ApplicationConstants.ExpirationDate)
            {
                MessageBox.Show("This version of Telmevio Master Suite has expired. Please obtain the latest version at www.telmevio.com.");
                this.Close();
                // Whatever the answer to the shutdown request, the expired shell closes below.
                mOkToShutdown = true;
            }

            // A module failure signalled before Load, or the expiry, closes the form straight away.
            if (mOkToShutdown)
            {
                this.Close();
            }
        }
    }
}
