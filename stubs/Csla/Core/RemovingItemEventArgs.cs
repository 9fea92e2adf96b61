// Stand-in for the CSLA business-object framework (Csla.Core.RemovingItemEventArgs): names the
// child a BusinessListBase is about to remove.
using System;

namespace Csla.Core
{
    public class RemovingItemEventArgs : EventArgs
    {
        public RemovingItemEventArgs(object removingItem) { RemovingItem = removingItem; }

        public object RemovingItem { get; private set; }
    }
}
