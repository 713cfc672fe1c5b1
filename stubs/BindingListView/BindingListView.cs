// Stand-in for Equin's BindingListView library: BindingListView(Of T), a sortable, filterable view
// over a list, bindable to grids. 012 UltraList fills one (Add) after adding its own property
// descriptors to GetItemProperties, and binds the grid to it. The items of the view are the list's
// own objects; sorting and filtering change the view, never the list beneath it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace Equin.ApplicationFramework
{
    public partial class BindingListView<T> : IBindingListView, ITypedList, IEnumerable<T>
    {
        private readonly IList _source;
        private readonly List<T> _view = new List<T>();
        private PropertyDescriptorCollection _properties;
        private ListSortDescriptionCollection _sort;
        private Predicate<T> _filter;

        public BindingListView() : this(new List<T>()) { }

        public BindingListView(IList list)
        {
            _source = list ?? throw new ArgumentNullException(nameof(list));
            Refresh();
        }

        public event ListChangedEventHandler ListChanged;

        /// <summary>The list under the view.</summary>
        public IList DataSource { get { return _source; } }

        /// <summary>Rebuilds the view from the list, with the present filter and sort.</summary>
        public void Refresh()
        {
            _view.Clear();
            foreach (object o in _source)
                if (o is T item && (_filter == null || _filter(item))) _view.Add(item);
            if (_sort != null && _sort.Count > 0) _view.Sort(Compare);
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        private int Compare(T a, T b)
        {
            foreach (ListSortDescription d in _sort)
            {
                int c = CompareValues(d.PropertyDescriptor.GetValue(a), d.PropertyDescriptor.GetValue(b));
                if (c != 0) return d.SortDirection == ListSortDirection.Descending ? -c : c;
            }
            return 0;
        }

        private static int CompareValues(object x, object y)
        {
            if (x == null || x is DBNull) return (y == null || y is DBNull) ? 0 : -1;
            if (y == null || y is DBNull) return 1;
            if (x is IComparable cx && x.GetType() == y.GetType()) return cx.CompareTo(y);
            return string.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCulture);
        }

        protected virtual void OnListChanged(ListChangedEventArgs e) { ListChanged?.Invoke(this, e); }

        // Filtering
        /// <summary>Shows only the items the predicate accepts.</summary>
        public void ApplyFilter(Predicate<T> filter) { _filter = filter; Refresh(); }
        public void RemoveFilter() { _filter = null; Refresh(); }
        public string Filter
        {
            get { return null; }
            set { throw new NotSupportedException("Filter with ApplyFilter(Predicate)."); }
        }
        public bool SupportsFiltering { get { return true; } }

        // Sorting
        public void ApplySort(ListSortDescriptionCollection sorts) { _sort = sorts; Refresh(); }
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            ApplySort(new ListSortDescriptionCollection(new[] { new ListSortDescription(property, direction) }));
        }
        public void RemoveSort() { _sort = null; Refresh(); }
        public ListSortDescriptionCollection SortDescriptions { get { return _sort ?? new ListSortDescriptionCollection(); } }
        public bool IsSorted { get { return _sort != null && _sort.Count > 0; } }
        public PropertyDescriptor SortProperty { get { return IsSorted ? _sort[0].PropertyDescriptor : null; } }
        public ListSortDirection SortDirection { get { return IsSorted ? _sort[0].SortDirection : ListSortDirection.Ascending; } }
        public bool SupportsSorting { get { return true; } }
        public bool SupportsAdvancedSorting { get { return true; } }
        public bool SupportsSearching { get { return true; } }
        public bool SupportsChangeNotification { get { return true; } }

        public int Find(PropertyDescriptor property, object key)
        {
            for (int i = 0; i < _view.Count; i++)
                if (Equals(property.GetValue(_view[i]), key)) return i;
            return -1;
        }

        public void AddIndex(PropertyDescriptor property) { }
        public void RemoveIndex(PropertyDescriptor property) { }

        // ITypedList: one collection, kept, so that descriptors added to it are the view's columns.
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            if (_properties == null)
            {
                var own = TypeDescriptor.GetProperties(typeof(T));
                var list = new PropertyDescriptor[own.Count];
                own.CopyTo(list, 0);
                _properties = new PropertyDescriptorCollection(list);
            }
            return _properties;
        }
        public string GetListName(PropertyDescriptor[] listAccessors) { return typeof(T).Name; }

        // The list: reads go to the view, changes to the list beneath.
        public T this[int index] { get { return _view[index]; } }
        object IList.this[int index]
        {
            get { return _view[index]; }
            set { throw new NotSupportedException(); }
        }
        public int Count { get { return _view.Count; } }
        public int Add(object value)
        {
            _source.Add(value);
            if (value is T item && (_filter == null || _filter(item)))
            {
                if (IsSorted) { Refresh(); return _view.IndexOf(item); }
                _view.Add(item);
                OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, _view.Count - 1));
                return _view.Count - 1;
            }
            return -1;
        }
        public object AddNew()
        {
            object item = Activator.CreateInstance(typeof(T));
            Add(item);
            return item;
        }
        public void Remove(object value)
        {
            _source.Remove(value);
            int i = value is T item ? _view.IndexOf(item) : -1;
            if (i < 0) return;
            _view.RemoveAt(i);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, i));
        }
        public void RemoveAt(int index) { Remove(_view[index]); }
        public void Clear() { _source.Clear(); Refresh(); }
        public bool Contains(object value) { return value is T item && _view.Contains(item); }
        public int IndexOf(object value) { return value is T item ? _view.IndexOf(item) : -1; }
        public void Insert(int index, object value) { Add(value); }
        public bool AllowNew { get { return typeof(T).GetConstructor(Type.EmptyTypes) != null && !_source.IsFixedSize; } }
        public bool AllowEdit { get { return true; } }
        public bool AllowRemove { get { return !_source.IsFixedSize; } }
        public bool IsReadOnly { get { return _source.IsReadOnly; } }
        public bool IsFixedSize { get { return _source.IsFixedSize; } }
        public bool IsSynchronized { get { return false; } }
        public object SyncRoot { get { return this; } }
        public void CopyTo(Array array, int index) { ((ICollection)_view).CopyTo(array, index); }
        public IEnumerator<T> GetEnumerator() { return _view.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _view.GetEnumerator(); }
    }
}
