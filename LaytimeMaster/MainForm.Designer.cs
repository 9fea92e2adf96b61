namespace LaytimeMaster
{
    partial class MainForm
    {
        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components = null;

        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //NOTE: The following procedure is required by the Windows Form Designer
        private void InitializeComponent()
        {
            this.MyMainMenuStrip = new System.Windows.Forms.MenuStrip();
            this.FileMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.FileMenuItemsSite = new System.Windows.Forms.ToolStripSeparator();
            this.FileExit = new System.Windows.Forms.ToolStripMenuItem();
            this.EditMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpMenuItemsSite = new System.Windows.Forms.ToolStripSeparator();
            this.HelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.MyToolStrip = new System.Windows.Forms.ToolStrip();
            this.MyStatusStrip = new System.Windows.Forms.StatusStrip();
            this.ToolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.MainDeckWorkspace = new Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace();
            this.MyMainMenuStrip.SuspendLayout();
            this.MyStatusStrip.SuspendLayout();
            this.SuspendLayout();
            //
            //MyMainMenuStrip
            //
            this.MyMainMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.FileMenu, this.EditMenu, this.HelpMenu });
            this.MyMainMenuStrip.Location = new System.Drawing.Point(0, 0);
            this.MyMainMenuStrip.Name = "MyMainMenuStrip";
            this.MyMainMenuStrip.Size = new System.Drawing.Size(992, 24);
            this.MyMainMenuStrip.TabIndex = 0;
            this.MyMainMenuStrip.Text = "MenuStrip1";
            //
            //FileMenu
            //
            this.FileMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.FileMenuItemsSite, this.FileExit });
            this.FileMenu.Name = "FileMenu";
            this.FileMenu.Size = new System.Drawing.Size(35, 20);
            this.FileMenu.Text = "&File";
            //
            //FileMenuItemsSite
            //
            this.FileMenuItemsSite.Name = "FileMenuItemsSite";
            this.FileMenuItemsSite.Size = new System.Drawing.Size(140, 6);
            this.FileMenuItemsSite.Visible = false;
            //
            //FileExit
            //
            this.FileExit.Name = "FileExit";
            this.FileExit.ShortcutKeys = System.Windows.Forms.Keys.Alt | System.Windows.Forms.Keys.F4;
            this.FileExit.Size = new System.Drawing.Size(143, 22);
            this.FileExit.Text = "E&xit";
            //
            //EditMenu
            //
            this.EditMenu.Name = "EditMenu";
            this.EditMenu.Size = new System.Drawing.Size(37, 20);
            this.EditMenu.Text = "&Edit";
            //
            //HelpMenu
            //
            this.HelpMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.HelpMenuItemsSite, this.HelpAbout });
            this.HelpMenu.Name = "HelpMenu";
            this.HelpMenu.Size = new System.Drawing.Size(40, 20);
            this.HelpMenu.Text = "&Help";
            //
            //HelpMenuItemsSite
            //
            this.HelpMenuItemsSite.Name = "HelpMenuItemsSite";
            this.HelpMenuItemsSite.Size = new System.Drawing.Size(170, 6);
            this.HelpMenuItemsSite.Visible = false;
            //
            //HelpAbout
            //
            this.HelpAbout.Name = "HelpAbout";
            this.HelpAbout.Size = new System.Drawing.Size(173, 22);
            this.HelpAbout.Text = "&About Laytime Master";
            //
            //MyToolStrip
            //
            this.MyToolStrip.Location = new System.Drawing.Point(0, 24);
            this.MyToolStrip.Name = "MyToolStrip";
            this.MyToolStrip.Size = new System.Drawing.Size(992, 25);
            this.MyToolStrip.TabIndex = 1;
            this.MyToolStrip.Text = "ToolStrip1";
            //
            //MyStatusStrip
            //
            this.MyStatusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.ToolStripStatusLabel1 });
            this.MyStatusStrip.Location = new System.Drawing.Point(0, 669);
            this.MyStatusStrip.Name = "MyStatusStrip";
            this.MyStatusStrip.Size = new System.Drawing.Size(992, 22);
            this.MyStatusStrip.TabIndex = 2;
            this.MyStatusStrip.Text = "StatusStrip1";
            //
            //ToolStripStatusLabel1
            //
            this.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1";
            this.ToolStripStatusLabel1.Size = new System.Drawing.Size(0, 17);
            //
            //MainDeckWorkspace
            //
            this.MainDeckWorkspace.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MainDeckWorkspace.Location = new System.Drawing.Point(0, 49);
            this.MainDeckWorkspace.Name = "MainDeckWorkspace";
            this.MainDeckWorkspace.Size = new System.Drawing.Size(992, 620);
            this.MainDeckWorkspace.TabIndex = 3;
            this.MainDeckWorkspace.Text = "DeckWorkspace1";
            //
            //MainForm
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(992, 691);
            this.Controls.Add(this.MainDeckWorkspace);
            this.Controls.Add(this.MyStatusStrip);
            this.Controls.Add(this.MyToolStrip);
            this.Controls.Add(this.MyMainMenuStrip);
            this.MainMenuStrip = this.MyMainMenuStrip;
            this.MinimumSize = new System.Drawing.Size(1000, 725);
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Laytime Master";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.MyMainMenuStrip.ResumeLayout(false);
            this.MyMainMenuStrip.PerformLayout();
            this.MyStatusStrip.ResumeLayout(false);
            this.MyStatusStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.MenuStrip MyMainMenuStrip;
        internal System.Windows.Forms.ToolStrip MyToolStrip;
        internal System.Windows.Forms.StatusStrip MyStatusStrip;
        internal System.Windows.Forms.ToolStripStatusLabel ToolStripStatusLabel1;
        internal System.Windows.Forms.ToolStripMenuItem FileMenu;
        internal System.Windows.Forms.ToolStripMenuItem HelpMenu;
        internal System.Windows.Forms.ToolStripSeparator HelpMenuItemsSite;
        internal System.Windows.Forms.ToolStripMenuItem HelpAbout;
        internal Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace MainDeckWorkspace;
        internal System.Windows.Forms.ToolStripMenuItem FileExit;
        internal System.Windows.Forms.ToolStripMenuItem EditMenu;
        internal System.Windows.Forms.ToolStripSeparator FileMenuItemsSite;
    }
}
