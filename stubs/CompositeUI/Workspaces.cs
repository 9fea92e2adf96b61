// Stand-in for the Composite UI Application Block: the Windows Forms workspaces (deck, tab and
// window) that show smart parts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Practices.CompositeUI.SmartParts;

namespace Microsoft.Practices.CompositeUI.WinForms
{
    /// <summary>
    /// Shows its smart parts stacked, the last shown or activated on top.
    /// </summary>
    public class DeckWorkspace : UserControl, IWorkspace
    {
        /// <summary>
        /// Windows Forms workspaces that show smart parts, each of which is cast to Control.
        /// DeckWorkspace docks them to fill itself and brings the shown or activated one to the
        /// front. TabWorkspace puts each on a tab page and finds that page again through the page's
        /// Tag. It raises SmartPartActivated only when the selected smart part differs from the
        /// last one it reported. WindowWorkspace keeps one form per control and closes that form
        /// when the control is disposed. Its Activate and Close look the control up directly, so a
        /// smart part that was never shown throws KeyNotFoundException there.
        /// </summary>
        public void Show(object smartPart)
        {
            Control control = (Control)smartPart;
            if (!Controls.Contains(control))
            {
                control.Dock = DockStyle.Fill;
                Controls.Add(control);
            }
            control.Show();
            Activate(smartPart);
        }

        public void Activate(object smartPart)
        {
            Control control = (Control)smartPart;
            control.BringToFront();
            control.Select();
        }

        public void Close(object smartPart)
        {
            Controls.Remove((Control)smartPart);
        }
    }

    public enum TabPosition
    {
        Beginning,
        End
    }

    public class TabSmartPartInfo
    {
        public string Title { get; set; }
        public string Description { get; set; }
        public TabPosition Position { get; set; } = TabPosition.End;
        public bool ActivateTab { get; set; } = true;
    }

    /// <summary>
    /// Shows each smart part on its own tab page; selecting a tab raises SmartPartActivated.
    /// </summary>
    public class TabWorkspace : TabControl, IWorkspace
    {
        private object mActive;

        public event EventHandler<WorkspaceEventArgs> SmartPartActivated;

        // Mono's SelectedTab throws when the selected index outlived the removed pages.
        private TabPage Selected
        {
            get { return SelectedIndex >= 0 && SelectedIndex < TabPages.Count ? TabPages[SelectedIndex] : null; }
        }

        public void Show(object smartPart)
        {
            Show(smartPart, new TabSmartPartInfo { Title = ((Control)smartPart).Text });
        }

        public void Show(object smartPart, TabSmartPartInfo info)
        {
            TabPage page = PageOf(smartPart);
            TabPage selected = Selected;
            if (page == null)
            {
                Control control = (Control)smartPart;
                page = new TabPage { Tag = control };
                control.Dock = DockStyle.Fill;
                page.Controls.Add(control);
                if (info.Position == TabPosition.Beginning)
                {
                    TabPages.Insert(0, page);
                }
                else
                {
                    TabPages.Add(page);
                }
                page.Bounds = DisplayRectangle; // Mono sizes a new page only at the next layout
            }
            page.Text = info.Title;
            page.ToolTipText = info.Description;
            if (info.ActivateTab)
            {
                Activate(smartPart);
            }
            else if (selected != null)
            {
                SelectedTab = selected;
            }
        }

        public void Activate(object smartPart)
        {
            SelectedTab = PageOf(smartPart);
            RaiseActivated();
        }

        public void Close(object smartPart)
        {
            TabPage page = PageOf(smartPart);
            if (page != null)
            {
                if (mActive == smartPart)
                {
                    mActive = null;
                }
                TabPages.Remove(page);
                page.Controls.Remove((Control)smartPart);
                page.Dispose();
            }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            RaiseActivated();
        }

        /// <summary>
        /// Raises SmartPartActivated once each time another smart part's tab becomes selected
        /// (the control itself reports selection changes only once it has a window).
        /// </summary>
        private void RaiseActivated()
        {
            object smartPart = Selected == null ? null : Selected.Tag;
            if (smartPart != null && smartPart != mActive)
            {
                mActive = smartPart;
                SmartPartActivated?.Invoke(this, new WorkspaceEventArgs(smartPart));
            }
        }

        private TabPage PageOf(object smartPart)
        {
            foreach (TabPage page in TabPages)
            {
                if (smartPart != null && page.Tag == smartPart)
                {
                    return page;
                }
            }
            return null;
        }
    }

    public class WindowSmartPartInfo
    {
        public string Title { get; set; }
        public Icon Icon { get; set; }
        public int Width { get; set; } = 300;
        public int Height { get; set; } = 300;
        public Point Location { get; set; }
    }

    /// <summary>
    /// Shows each smart part in a window of its own; the window closes when the smart part is
    /// disposed, and closing the window disposes the smart part.
    /// </summary>
    public class WindowWorkspace : IWorkspace
    {
        private readonly Dictionary<Control, Form> mWindows = new Dictionary<Control, Form>();

        public void Show(object smartPart)
        {
            Show(smartPart, new WindowSmartPartInfo { Title = ((Control)smartPart).Text });
        }

        public void Show(object smartPart, WindowSmartPartInfo info)
        {
            Control control = (Control)smartPart;
            Form form;
            if (!mWindows.TryGetValue(control, out form))
            {
                form = new Form();
                control.Dock = DockStyle.Fill;
                form.Controls.Add(control);
                mWindows[control] = form;
                control.Disposed += delegate
                {
                    mWindows.Remove(control);
                    if (!form.IsDisposed && !form.Disposing)
                    {
                        form.Close();
                    }
                };
            }
            form.Text = info.Title;
            if (info.Icon != null)
            {
                form.Icon = info.Icon;
            }
            form.StartPosition = FormStartPosition.Manual;
            form.Location = info.Location;
            form.Size = new Size(info.Width, info.Height);
            form.Show();
            form.Activate();
        }

        public void Activate(object smartPart)
        {
            mWindows[(Control)smartPart].Activate();
        }

        public void Close(object smartPart)
        {
            Control control = (Control)smartPart;
            Form form = mWindows[control];
            mWindows.Remove(control);
            form.Controls.Remove(control);
            form.Close();
        }
    }
}
