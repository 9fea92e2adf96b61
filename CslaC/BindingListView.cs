using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace CslaC
{
    /// <summary>
    /// A sorted and filtered view over a source list, for data binding.
    /// </summary>
    /// <typeparam name="T">
    /// The type of the objects in the list.
    /// </typeparam>
    /// <remarks>
    /// <para>
    /// The view holds the source indexes of the visible items in view order. Sort and Filter
    /// rebuild that order. Items added to the source afterwards go to the end of the view until
    /// the sort is applied again, except that an item added through AddNew takes its sorted place
    /// at EndNew; removed items leave the view; a reset of the source rebuilds the view.
    /// </para><para>
    /// Sort takes "Property1 ASC, Property2 DESC"; values compare through IComparable, nulls
    /// first. Filter is evaluated by <see cref="DefaultFilterEngine{T}"/>.
    /// </para>
    /// </remarks>
    public class BindingListView<T> : IBindingListView, ICancelAddNew, IRaiseItemChangedEvents, IEnumerable<T>
    {
        #region Fields

        IList<T> m_source;
        IBindingList m_bindingSource;
        List<int> m_index = new List<int>();
        ListSortDescriptionCollection m_sorts;
        IFilterEngine<T> m_filter;
        bool m_adding;
        object m_new;

        #endregion

        /// <summary>
        /// Creates a view over the source list, in source order and unfiltered.
        /// </summary>
        public BindingListView(IList<T> source)
        {
            m_source = source;
            m_bindingSource = source as IBindingList;
            if (m_bindingSource != null)
                m_bindingSource.ListChanged += Source_ListChanged;
            Rebuild();
        }

        #region View order

        /// <summary>
        /// Gets the item at a position of the view.
        /// </summary>
        public T this[int index]
        {
            get { return m_source[m_index[index]]; }
        }

        /// <summary>
        /// Gets the number of items in the view.
        /// </summary>
        public int Count
        {
            get { return m_index.Count; }
        }

        /// <summary>
        /// Gets or sets the sort, e.g. "TimeStart ASC, TimeEnd ASC". Setting it, even to the same
        /// text, sorts the view again. A null or empty string gives source order.
        /// </summary>
        public string Sort
        {
            get
            {
                if (m_sorts == null)
                    return null;
                string[] parts = new string[m_sorts.Count];
                for (int i = 0; i < parts.Length; i++)
                    parts[i] = m_sorts[i].PropertyDescriptor.Name +
                        (m_sorts[i].SortDirection == ListSortDirection.Ascending ? " ASC" : " DESC");
                return string.Join(", ", parts);
            }
            set
            {
                PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));
                List<ListSortDescription> sorts = new List<ListSortDescription>();
                if (!string.IsNullOrEmpty(value))
                {
                    foreach (string key in value.Split(','))
                    {
                        string[] words = key.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                        PropertyDescriptor property = words.Length == 0 ? null : props[words[0]];
                        if (property == null)
                            throw new ArgumentException("The sort key '" + key.Trim() + "' does not name a property of the list item type.", "Sort");
                        bool descending = words.Length == 2 && string.Compare(words[1], "DESC", true) == 0;
                        if (words.Length > 2 || (words.Length == 2 && !descending && string.Compare(words[1], "ASC", true) != 0))
                            throw new ArgumentException("Sort keys must be of the form 'propertyName [ASC|DESC]'.", "Sort");
                        sorts.Add(new ListSortDescription(property, descending ? ListSortDirection.Descending : ListSortDirection.Ascending));
                    }
                }
                ApplySort(new ListSortDescriptionCollection(sorts.ToArray()));
            }
        }

        /// <summary>
        /// Gets or sets the filter string, evaluated by DefaultFilterEngine. A malformed string
        /// throws and leaves the current filter in place.
        /// </summary>
        public string Filter
        {
            get { return m_filter == null ? null : m_filter.FilterString; }
            set
            {
                m_filter = string.IsNullOrEmpty(value) ? null : new DefaultFilterEngine<T>(value);
                Rebuild();
                OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
            }
        }

        /// <summary>
        /// Sorts the view on the given keys, the first key first.
        /// </summary>
        public void ApplySort(ListSortDescriptionCollection sorts)
        {
            m_sorts = (sorts == null || sorts.Count == 0) ? null : sorts;
            Rebuild();
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        private void Rebuild()
        {
            m_index.Clear();
            for (int i = 0; i < m_source.Count; i++)
                if (m_filter == null || m_filter.Evaluate(m_source[i]))
                    m_index.Add(i);
            if (m_sorts != null)
                m_index.Sort(CompareSourceItems);
        }

        private int CompareSourceItems(int x, int y)
        {
            foreach (ListSortDescription sort in m_sorts)
            {
                // Comparer.Default puts null first and otherwise uses IComparable.
                int result = Comparer.Default.Compare(sort.PropertyDescriptor.GetValue(m_source[x]),
                    sort.PropertyDescriptor.GetValue(m_source[y]));
                if (result != 0)
                    return sort.SortDirection == ListSortDirection.Ascending ? result : -result;
            }
            // Equal keys keep source order.
            return x.CompareTo(y);
        }

        #endregion

        #region Adding

        /// <summary>
        /// Adds a new item through the source list's AddNew and returns it. It stays the last item
        /// of the view until EndNew, or until the sort is applied again.
        /// </summary>
        public T AddNew()
        {
            m_adding = true;
            try
            {
                T item = (T)m_bindingSource.AddNew();
                m_new = item;
                return item;
            }
            finally
            {
                m_adding = false;
            }
        }

        object IBindingList.AddNew()
        {
            return AddNew();
        }

        /// <summary>
        /// Discards the new item at a view position through the source list.
        /// </summary>
        public void CancelNew(int itemIndex)
        {
            ICancelAddNew source = m_source as ICancelAddNew;
            if (source != null && itemIndex >= 0 && itemIndex < m_index.Count)
                source.CancelNew(m_index[itemIndex]);
        }

        /// <summary>
        /// Commits the new item at a view position through the source list. On a sorted view the
        /// item added through AddNew then moves to its sorted place.
        /// </summary>
        public void EndNew(int itemIndex)
        {
            if (itemIndex < 0 || itemIndex >= m_index.Count)
                return;
            ICancelAddNew source = m_source as ICancelAddNew;
            if (source != null)
                source.EndNew(m_index[itemIndex]);
            if (m_sorts == null || !ReferenceEquals(this[itemIndex], m_new))
                return;
            m_new = null;
            int item = m_index[itemIndex];
            m_index.RemoveAt(itemIndex);
            int place = 0;
            while (place < m_index.Count && CompareSourceItems(m_index[place], item) < 0)
                place++;
            m_index.Insert(place, item);
            if (place != itemIndex)
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemMoved, place, itemIndex));
        }

        #endregion

        #region Source changes

        /// <summary>
        /// Raised when the view changes; indexes are view positions.
        /// </summary>
        public event ListChangedEventHandler ListChanged;

        protected virtual void OnListChanged(ListChangedEventArgs e)
        {
            if (ListChanged != null)
                ListChanged(this, e);
        }

        private void Source_ListChanged(object sender, ListChangedEventArgs e)
        {
            int position;
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemAdded:
                    ShiftIndexes(e.NewIndex, 1);
                    if (m_adding || m_filter == null || m_filter.Evaluate(m_source[e.NewIndex]))
                    {
                        m_index.Add(e.NewIndex);
                        OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, m_index.Count - 1));
                    }
                    break;
                case ListChangedType.ItemDeleted:
                    position = m_index.IndexOf(e.NewIndex);
                    if (position >= 0)
                        m_index.RemoveAt(position);
                    ShiftIndexes(e.NewIndex + 1, -1);
                    if (position >= 0)
                        OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, position));
                    break;
                case ListChangedType.ItemChanged:
                    position = m_index.IndexOf(e.NewIndex);
                    if (position >= 0)
                        OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, position, e.PropertyDescriptor));
                    break;
                case ListChangedType.PropertyDescriptorAdded:
                case ListChangedType.PropertyDescriptorDeleted:
                case ListChangedType.PropertyDescriptorChanged:
                    OnListChanged(e);
                    break;
                default:
                    Rebuild();
                    OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
                    break;
            }
        }

        private void ShiftIndexes(int from, int by)
        {
            for (int i = 0; i < m_index.Count; i++)
                if (m_index[i] >= from)
                    m_index[i] += by;
        }

        #endregion

        #region IList, IBindingList, IBindingListView

        object IList.this[int index]
        {
            get { return this[index]; }
            set { m_source[m_index[index]] = (T)value; }
        }

        public int IndexOf(object value)
        {
            return value is T ? m_index.IndexOf(m_source.IndexOf((T)value)) : -1;
        }

        public bool Contains(object value)
        {
            return IndexOf(value) >= 0;
        }

        int IList.Add(object value)
        {
            m_source.Add((T)value);
            return IndexOf(value);
        }

        void IList.Insert(int index, object value)
        {
            throw new NotSupportedException();
        }

        public void Remove(object value)
        {
            if (value is T)
                m_source.Remove((T)value);
        }

        public void RemoveAt(int index)
        {
            m_source.RemoveAt(m_index[index]);
        }

        public void Clear()
        {
            m_source.Clear();
        }

        public bool IsFixedSize { get { return false; } }
        public bool IsReadOnly { get { return m_source.IsReadOnly; } }
        bool ICollection.IsSynchronized { get { return false; } }
        object ICollection.SyncRoot { get { return this; } }

        void ICollection.CopyTo(Array array, int index)
        {
            for (int i = 0; i < m_index.Count; i++)
                array.SetValue(this[i], index + i);
        }

        public IEnumerator<T> GetEnumerator()
        {
            for (int i = 0; i < m_index.Count; i++)
                yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public bool AllowEdit { get { return m_bindingSource == null || m_bindingSource.AllowEdit; } }
        public bool AllowNew { get { return m_bindingSource != null && m_bindingSource.AllowNew; } }
        public bool AllowRemove { get { return m_bindingSource == null || m_bindingSource.AllowRemove; } }
        bool IBindingList.SupportsChangeNotification { get { return true; } }
        bool IBindingList.SupportsSearching { get { return false; } }
        bool IBindingList.SupportsSorting { get { return true; } }
        bool IBindingListView.SupportsAdvancedSorting { get { return true; } }
        bool IBindingListView.SupportsFiltering { get { return true; } }
        bool IRaiseItemChangedEvents.RaisesItemChangedEvents { get { return true; } }

        public bool IsSorted { get { return m_sorts != null; } }
        public PropertyDescriptor SortProperty { get { return m_sorts == null ? null : m_sorts[0].PropertyDescriptor; } }
        public ListSortDirection SortDirection { get { return m_sorts == null ? ListSortDirection.Ascending : m_sorts[0].SortDirection; } }
        public ListSortDescriptionCollection SortDescriptions { get { return m_sorts; } }

        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            ApplySort(new ListSortDescriptionCollection(new ListSortDescription[] { new ListSortDescription(property, direction) }));
        }

        public void RemoveSort()
        {
            ApplySort(null);
        }

        public void RemoveFilter()
        {
            Filter = null;
        }

        void IBindingList.AddIndex(PropertyDescriptor property) { }
        void IBindingList.RemoveIndex(PropertyDescriptor property) { }

        int IBindingList.Find(PropertyDescriptor property, object key)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
