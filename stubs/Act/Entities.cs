// Stand-in for the Act! record model (Act.Framework.Entities, .MutableEntities, filter and sort criteria):
// a record is one row of a table of the stand-in's data file; fields are read and set through its descriptors.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;

namespace Act.Framework.Entities
{
    public abstract partial class Entity
    {
        internal DataRow Row;
        internal MutableEntityManager Mgr;

        public Guid ID
        {
            get { return Row == null || Row["ID"] is DBNull ? Guid.Empty : (Guid)Row["ID"]; }
        }

        public override string ToString()
        {
            return Convert.ToString(this is MutableEntity me ? me.Fields[me.Mgr.NameColumn] : ID.ToString());
        }
    }
}

namespace Act.Framework.MutableEntities
{
    using Act.Framework;
    using Act.Framework.Entities;

    public abstract partial class MutableEntity : Entity, Act.Shared.Collections.IData
    {
        private FieldCollection _fields;

        protected MutableEntity() { }

        public delegate void UpdatedEventHandler();
        public event UpdatedEventHandler Updated;
        public event EventHandler Deleted;

        public FieldCollection Fields
        {
            get { return _fields ?? (_fields = new FieldCollection(this)); }
        }

        public bool IsNew { get { return Row == null || Row.RowState == DataRowState.Detached; } }
        public bool IsDirty { get { return _fields != null && _fields.Pending.Count > 0; } }
        public bool HasChanges { get { return IsDirty; } }

        public DateTime Created { get { return Row["CREATEDATE"] is DateTime d ? d : DateTime.MinValue; } }
        public DateTime Edited { get { return Row["EDITDATE"] is DateTime d ? d : DateTime.MinValue; } }

        /// <summary>Writes the pending field values to the record and saves the data file.</summary>
        public virtual void Update()
        {
            ActFramework fwk = Mgr.Framework;
            bool isNew = IsNew;
            if (isNew)
            {
                Row["ID"] = Row["ID"] is Guid g && g != Guid.Empty ? g : Guid.NewGuid();
                Row["CREATEDATE"] = DateTime.Now;
                Row["RECORDMANAGER"] = fwk.CurrentUserName;
            }
            var before = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (KeyValuePair<string, object> kv in Fields.Pending)
            {
                object old = Row[kv.Key];
                if (FieldCompare.Compare(old, kv.Value) != 0) before[kv.Key] = old is DBNull ? null : old;
                Row[kv.Key] = kv.Value ?? DBNull.Value;
            }
            Fields.Pending.Clear();
            Row["EDITDATE"] = DateTime.Now;
            Row["EDITEDBY"] = fwk.CurrentUserName;
            if (isNew) Row.Table.Rows.Add(Row);
            OnUpdated(isNew, before);
            fwk.Store.Save();
            Updated?.Invoke();
        }

        /// <summary>Hook for linked records written with the record (e.g. a sub-entity's parents).</summary>
        internal virtual void OnUpdated(bool isNew, Dictionary<string, object> changedFrom) { }

        public virtual void Delete()
        {
            if (IsNew) return;
            ActFramework fwk = Mgr.Framework;
            Guid id = ID;
            Row.Delete();
            Row.Table.AcceptChanges();
            fwk.Store.RemoveLinks(id);
            fwk.Store.Save();
            Deleted?.Invoke(this, EventArgs.Empty);
        }

        public void CancelUpdate() { Fields.Pending.Clear(); }

        public object GetValue(string name) { return Fields[name]; }

        /// <summary>The values of one record, by column name, with pending edits on top.</summary>
        public partial class FieldCollection : IEnumerable
        {
            private readonly MutableEntity _owner;
            internal readonly Dictionary<string, object> Pending = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

            internal FieldCollection(MutableEntity owner) { _owner = owner; }

            public delegate void FieldChangedHandler(string fieldName);
            public event FieldChangedHandler FieldChanged;

            private DataColumn ColumnOf(string name)
            {
                FieldDescriptor fd = _owner.Mgr.FindDescriptor(name);
                if (fd == null) throw new ArgumentException("No field named " + name + " in " + _owner.Row.Table.TableName);
                return fd.Column;
            }

            public object this[string name]
            {
                get { return Get(ColumnOf(name)); }
                set { Set(ColumnOf(name), value); }
            }

            public object this[string name, bool isDisplayName]
            {
                get { return this[name]; }
                set { this[name] = value; }
            }

            /// <summary>A field by its display name, real name ("TABLE.COLUMN") or alias; all are looked up alike.</summary>
            public object this[string name, FieldNameType nameType]
            {
                get { return this[name]; }
                set { this[name] = value; }
            }

            public object this[FieldDescriptor fd]
            {
                get { return Get(ColumnFor(fd)); }
                set { Set(ColumnFor(fd), value); }
            }

            public int Count { get { return _owner.Row.Table.Columns.Count; } }

            private DataColumn ColumnFor(FieldDescriptor fd)
            {
                if (fd.Column != null && fd.Column.Table == _owner.Row.Table) return fd.Column;
                return ColumnOf(fd.ColumnName);
            }

            private object Get(DataColumn c)
            {
                if (Pending.TryGetValue(c.ColumnName, out object v)) return v;
                if (Act.Framework.Regarding.Computed.TryGetValue(c.Table.TableName + "." + c.ColumnName, out var f)) return f(_owner);
                object o = _owner.Row[c];
                // A blank memo field holds empty text.
                if (o is DBNull) return c.ExtendedProperties["FieldDataType"] as string == "Memo" ? "" : null;
                return o;
            }

            private void Set(DataColumn c, object value)
            {
                object v = value;
                if (v == null || (v is string s && s.Length == 0 && c.DataType != typeof(string)))
                    v = null;
                else if (!c.DataType.IsInstanceOfType(v))
                    v = c.DataType == typeof(Guid) ? new Guid(v.ToString()) : Convert.ChangeType(v, c.DataType);
                Pending[c.ColumnName] = v;
                // Act! names the changed field by its real name, "TBL_<TABLE>.<COLUMN>".
                FieldChanged?.Invoke("TBL_" + c.Table.TableName.ToUpperInvariant() + "." + c.ColumnName);
            }

            public IEnumerator GetEnumerator()
            {
                foreach (DataColumn c in _owner.Row.Table.Columns) yield return Get(c);
            }
        }
    }

    /// <summary>The records of one table: gets, creates, filters and sorts them, and describes their fields.</summary>
    public abstract partial class MutableEntityManager : Act.Framework.Entities.EntityManager
    {
        internal ActFramework Framework;
        internal string TableName;
        internal string NameColumn = "NAME";
        private readonly Dictionary<DataColumn, FieldDescriptor> _descriptors = new Dictionary<DataColumn, FieldDescriptor>();

        internal MutableEntityManager(ActFramework fwk, string table)
        {
            Framework = fwk;
            TableName = table;
        }

        internal DataTable Table { get { return Framework.Store.Table(TableName); } }

        internal abstract FieldDescriptor MakeDescriptor(DataColumn column);
        internal abstract MutableEntity NewEntity();

        internal FieldDescriptor Descriptor(DataColumn c)
        {
            if (!_descriptors.TryGetValue(c, out FieldDescriptor fd))
                _descriptors[c] = fd = MakeDescriptor(c);
            return fd;
        }

        internal static bool Matches(FieldDescriptor f, string name)
        {
            if (name == null) return false;
            return string.Equals(f.ColumnName, name, StringComparison.OrdinalIgnoreCase)
                || string.Equals(f.DisplayName, name, StringComparison.OrdinalIgnoreCase)
                || string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)
                || f.Name != null && f.Name.StartsWith("TBL_") && string.Equals(f.Name.Substring(f.Name.IndexOf('.') + 1), name, StringComparison.OrdinalIgnoreCase)
                || string.Equals("TBL_" + f.TableName + "." + f.ColumnName, name, StringComparison.OrdinalIgnoreCase)
                || string.Equals(f.TableName + "." + f.DisplayName, name, StringComparison.OrdinalIgnoreCase)
                || string.Equals(f.Alias, name, StringComparison.OrdinalIgnoreCase);
        }

        internal FieldDescriptor FindDescriptor(string name)
        {
            foreach (DataColumn c in Table.Columns)
            {
                FieldDescriptor fd = Descriptor(c);
                if (Matches(fd, name)) return fd;
            }
            return null;
        }

        internal IEnumerable<FieldDescriptor> AllDescriptors()
        {
            foreach (DataColumn c in Table.Columns)
                if (c.ColumnName != "ID") yield return Descriptor(c);
        }

        public MutableEntityFieldDescriptor[] GetMutableEntityFieldDescriptors()
        {
            return AllDescriptors().OfType<MutableEntityFieldDescriptor>().ToArray();
        }

        public MutableEntityFieldDescriptor GetMutableEntityFieldDescriptor(string name, bool isDisplayName)
        {
            return FindDescriptor(name) as MutableEntityFieldDescriptor;
        }

        public Act.Framework.ComponentModel.DBFieldDescriptor GetFieldDescriptor(string name)
        {
            return FindDescriptor(name) as Act.Framework.ComponentModel.DBFieldDescriptor;
        }

        public Act.Framework.ComponentModel.DBFieldDescriptor GetFieldDescriptor(string name, bool isDisplayName)
        {
            return GetFieldDescriptor(name);
        }

        public Act.Framework.ComponentModel.DBFieldDescriptor[] GetFieldDescriptors()
        {
            return AllDescriptors().OfType<Act.Framework.ComponentModel.DBFieldDescriptor>().ToArray();
        }

        public MutableEntityFieldDescriptor GetRecordManagerFieldDescriptor() { return (MutableEntityFieldDescriptor)FindDescriptor("RECORDMANAGER"); }
        public MutableEntityFieldDescriptor GetRecordLastEditorFieldDescriptor() { return (MutableEntityFieldDescriptor)FindDescriptor("EDITEDBY"); }

        internal MutableEntity Wrap(DataRow r)
        {
            MutableEntity e = NewEntity();
            e.Row = r;
            e.Mgr = this;
            return e;
        }

        internal MutableEntity CreateNew()
        {
            MutableEntity e = NewEntity();
            e.Mgr = this;
            e.Row = Table.NewRow();
            e.Row["ID"] = Guid.NewGuid();
            return e;
        }

        /// <summary>Records of the table that pass the filters (and the scope when given), sorted.</summary>
        internal List<MutableEntity> Query(Func<MutableEntity, bool> scope, Act.Shared.Collections.SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            var list = new List<MutableEntity>();
            foreach (DataRow r in Table.Rows)
            {
                if (r.RowState == DataRowState.Deleted) continue;
                MutableEntity e = Wrap(r);
                if (scope != null && !scope(e)) continue;
                if (filters != null && !filters.All(f => f == null || f.IsMatch(e))) continue;
                list.Add(e);
            }
            return Act.Shared.Collections.SortCriteria.Sort(list, sorts);
        }

        internal List<MutableEntity> ByIds(IEnumerable<Guid> ids)
        {
            var list = new List<MutableEntity>();
            if (ids == null) return list;
            foreach (Guid id in ids)
            {
                DataRow r = Table.Rows.Find(id);
                if (r != null) list.Add(Wrap(r));
            }
            return list;
        }
    }

    /// <summary>A bindable list of records; its columns are the field descriptors it holds.</summary>
    public partial class MutableEntityList<T> : Act.Shared.Collections.DataList<T>, ITypedList, Act.Framework.Entities.EntityList where T : MutableEntity
    {
        private readonly FieldDescriptorCollection _fieldDescriptors = new FieldDescriptorCollection();
        internal MutableEntityManager Mgr;

        public MutableEntityList() { }

        internal MutableEntityList(MutableEntityManager manager, IEnumerable<MutableEntity> items) : base(items.Cast<T>())
        {
            Mgr = manager;
            AllowNew = true;
        }

        public FieldDescriptorCollection FieldDescriptors { get { return _fieldDescriptors; } }

        public T[] ToArray() { return this.ToList().ToArray(); }

        protected override object AddNewCore()
        {
            if (Mgr == null) return base.AddNewCore();
            T e = (T)Mgr.CreateNew();
            InitNew(e);
            Add(e);
            return e;
        }

        internal virtual void InitNew(T entity) { }

        private PropertyDescriptorCollection _itemProperties;
        private int _itemPropertiesFrom = -1;

        /// <summary>The list's columns: one collection, kept, so that descriptors added to it (as the Dash adds
        /// its own) are the columns; it is made again from the field descriptors when more are added to them.
        /// A list whose fields were never given has none.</summary>
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            int from = _fieldDescriptors.Bound.Count + _fieldDescriptors.Count;
            if (_itemProperties != null && from == _itemPropertiesFrom) return _itemProperties;
            _itemPropertiesFrom = from;
            IEnumerable<PropertyDescriptor> fds = _fieldDescriptors.Bound.Concat(_fieldDescriptors.Where(f => !_fieldDescriptors.Bound.Contains(f)));
            return _itemProperties = new PropertyDescriptorCollection(fds.ToArray());
        }

        public string GetListName(PropertyDescriptor[] listAccessors) { return typeof(T).Name; }
    }
}

namespace Act.Framework
{
    using Act.Framework.MutableEntities;

    public partial interface IFilterCriteria
    {
        bool IsMatch(MutableEntity entity);
    }

    internal static class FieldCompare
    {
        public static int Compare(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            if (a.GetType() != b.GetType())
            {
                try { b = a is Guid ? new Guid(b.ToString()) : Convert.ChangeType(b, a.GetType()); }
                catch (Exception) { return string.Compare(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase); }
            }
            if (a is string sa) return string.Compare(sa, (string)b, StringComparison.OrdinalIgnoreCase);
            return a is IComparable ca ? ca.CompareTo(b) : string.Compare(a.ToString(), b.ToString(), StringComparison.Ordinal);
        }
    }

    /// <summary>Passes records whose field holds one of the given values.</summary>
    public partial class InFilterCriteria : IFilterCriteria
    {
        public InFilterCriteria(FieldDescriptor fieldDescriptor, Array values)
        {
            FieldDescriptor = fieldDescriptor;
            Values = values;
        }

        public FieldDescriptor FieldDescriptor { get; }
        public Array Values { get; }

        public bool IsMatch(MutableEntity entity)
        {
            object v = entity.Fields[FieldDescriptor];
            // Act! filters a history's type by its name as well as its number.
            if (entity is Act.Framework.Histories.History h && FieldDescriptor.ColumnName == "HistoryTypeID" && Values is string[]) v = h.HistoryType?.Name;
            // The record manager is kept by name; Act! filters it by the user's ID too.
            if (v is string user && FieldDescriptor.ColumnName == "RECORDMANAGER" && Values is Guid[]) v = entity.Mgr.Framework.Users.GetUser(user)?.ID;
            // An activity's type and priority are kept by name; Act! filters them by their numbers.
            if (entity is Act.Framework.Activities.Activity a && Values is int[]) v = FieldDescriptor.ColumnName == "ActivityType" ? a.Type?.ID : FieldDescriptor.ColumnName == "Priority" ? a.Priority?.ID : v;
            if (Values == null) return false;
            foreach (object o in Values)
                if (FieldCompare.Compare(v, o) == 0) return true;
            return false;
        }
    }

    /// <summary>Passes records whose field compares to the value as the operation says.</summary>
    public partial class ComparisonFilterCriteria : IFilterCriteria
    {
        public enum Operation { Equals, Equal = Equals, EqualTo = Equals, EqualsTo = Equals, NotEqual, GreaterThan, GreaterThanOrEqual, LessThan, LessThanOrEqual, Contains, StartsWith }

        public ComparisonFilterCriteria(FieldDescriptor fieldDescriptor, Operation operation, object value)
        {
            FieldDescriptor = fieldDescriptor;
            Op = operation;
            Value = value;
        }

        public FieldDescriptor FieldDescriptor { get; }
        public Operation Op { get; }
        public object Value { get; }

        public bool IsMatch(MutableEntity entity)
        {
            object v = entity.Fields[FieldDescriptor];
            switch (Op)
            {
                case Operation.Contains: return v != null && Value != null && v.ToString().IndexOf(Value.ToString(), StringComparison.OrdinalIgnoreCase) >= 0;
                case Operation.StartsWith: return v != null && Value != null && v.ToString().StartsWith(Value.ToString(), StringComparison.OrdinalIgnoreCase);
            }
            int c = FieldCompare.Compare(v, Value);
            switch (Op)
            {
                case Operation.NotEqual: return c != 0;
                case Operation.GreaterThan: return c > 0;
                case Operation.GreaterThanOrEqual: return c >= 0;
                case Operation.LessThan: return c < 0;
                case Operation.LessThanOrEqual: return c <= 0;
                default: return c == 0;
            }
        }
    }
}

namespace Act.Shared.Collections
{
    using Act.Framework.MutableEntities;

    public partial interface IData
    {
        object GetValue(string name);
    }

    public partial class DataList
    {
        /// <summary>The columns a list shows.</summary>
        public partial class DataDescriptorCollection : List<PropertyDescriptor>
        {
            public DataDescriptorCollection() { }
            public DataDescriptorCollection(IEnumerable<PropertyDescriptor> items) : base(items) { }
        }
    }

    /// <summary>A bindable list of records.</summary>
    public partial class DataList<T> : BindingList<T>
    {
        public DataList() { }
        public DataList(IEnumerable<T> items) : base(items.ToList()) { }
    }

    public partial class SortCriteria
    {
        public SortCriteria(FieldDescriptor fieldDescriptor, ListSortDirection sortDirection)
        {
            FieldDescriptor = fieldDescriptor;
            SortDirection = sortDirection;
        }

        public FieldDescriptor FieldDescriptor { get; }
        public ListSortDirection SortDirection { get; }

        internal static List<T> Sort<T>(List<T> items, SortCriteria[] sorts) where T : MutableEntity
        {
            if (sorts == null || sorts.Length == 0) return items;
            var sorted = items.ToList();
            Comparison<T> cmp = (a, b) =>
            {
                foreach (SortCriteria s in sorts)
                {
                    if (s == null || s.FieldDescriptor == null) continue;
                    int c = Act.Framework.FieldCompare.Compare(a.Fields[s.FieldDescriptor], b.Fields[s.FieldDescriptor]);
                    if (c != 0) return s.SortDirection == ListSortDirection.Descending ? -c : c;
                }
                return 0;
            };
            // stable sort
            return sorted.Select((x, i) => new { x, i }).OrderBy(p => p.x, Comparer<T>.Create(cmp)).ThenBy(p => p.i).Select(p => p.x).ToList();
        }
    }
}
