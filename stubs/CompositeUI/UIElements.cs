// Stand-in for the Composite UI Application Block: UI extension sites, the named menus, tool
// strips and menu positions that modules add their items to.
using System.Collections.Generic;
using System.Windows.Forms;

namespace Microsoft.Practices.CompositeUI.UIElements
{
    public class UIExtensionSiteCollection
    {
        private readonly Dictionary<string, UIExtensionSite> mSites = new Dictionary<string, UIExtensionSite>();

        /// <summary>
        /// Names a ToolStrip (MenuStrip, StatusStrip), a ToolStripItemCollection or a ToolStripItem.
        /// </summary>
        public void RegisterSite(string siteName, object site)
        {
            mSites.Add(siteName, new UIExtensionSite(site));
        }

        public UIExtensionSite this[string siteName]
        {
            get
            {
                UIExtensionSite site;
                if (!mSites.TryGetValue(siteName, out site))
                {
                    throw new KeyNotFoundException("No UI extension site is registered as " + siteName + ".");
                }
                return site;
            }
        }
    }

    public class UIExtensionSite
    {
        private readonly object mSite;

        internal UIExtensionSite(object site)
        {
            mSite = site;
        }

        /// <summary>
        /// A strip or item collection appends the item; a ToolStripItem site puts it into the
        /// site's owner directly after the site item.
        /// </summary>
        public void Add(ToolStripItem item)
        {
            if (mSite is ToolStrip)
            {
                ((ToolStrip)mSite).Items.Add(item);
            }
            else if (mSite is ToolStripItemCollection)
            {
                ((ToolStripItemCollection)mSite).Add(item);
            }
            else
            {
                ToolStripItem siteItem = (ToolStripItem)mSite;
                ToolStripItemCollection items = siteItem.Owner.Items;
                items.Insert(items.IndexOf(siteItem) + 1, item);
            }
        }
    }
}
