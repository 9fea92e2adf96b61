// Stand-in for the CSLA business-object framework (Csla.BusinessListBase): a binding list of
// child business objects whose dirty and valid state covers its children, with a RemovingItem
// event before each removal. Only the members this project calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;

namespace Csla
{
    [Serializable]
    public abstract class BusinessListBase<T, C> : BindingList<C>, Core.IParentList
        where T : BusinessListBase<T, C>
        where C : BusinessBase<C>
    {
        // Saved children removed since the last save; they keep the list dirty until a child is
        // marked saved again.
        private readonly List<C> _deleted = new List<C>();

        private bool _isChild;

        public event EventHandler<Core.RemovingItemEventArgs> RemovingItem;

        public bool IsChild { get { return _isChild; } }

        protected List<C> DeletedList { get { return _deleted; } }

        protected void MarkAsChild() { _isChild = true; }

        /// <summary>Dirty when a child is dirty or a saved child was removed.</summary>
        public virtual bool IsDirty { get { return _deleted.Count > 0 || this.Any(c => c.IsDirty); } }

        public virtual bool IsValid { get { return this.All(c => c.IsValid); } }

        protected override void InsertItem(int index, C item)
        {
            if (item.Parent == null) item.Parent = this;
            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            C item = this[index];
            var handler = RemovingItem;
            if (handler != null) handler(this, new Core.RemovingItemEventArgs(item));
            if (!item.IsNew) _deleted.Add(item);
            if (item.Parent == this) item.Parent = null;
            base.RemoveItem(index);
        }

        /// <summary>Removes the children one by one, so each removal is seen as above.</summary>
        protected override void ClearItems()
        {
            bool raise = RaiseListChangedEvents;
            RaiseListChangedEvents = false;
            try { while (Count > 0) RemoveItem(Count - 1); }
            finally { RaiseListChangedEvents = raise; }
            ResetBindings();
        }

        void Core.IParentList.ChildMarkedOld() { _deleted.Clear(); }

        [OnDeserialized]
        private void OnDeserializedHandler(StreamingContext context)
        {
            foreach (C item in this) if (item.Parent == null) item.Parent = this;
        }
    }
}
