// Stand-in for Act! custom entities (Act.Framework.CustomEntities): tables a plug-in defines at run time, kept
// in the stand-in's data file with their field descriptors; a sub-entity's records are linked to parent records.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework.CustomEntities
{
    [Flags]
    public enum ParentEntity { None = 0, Contact = 1, Company = 2, Group = 4, Opportunity = 8 }

    /// <summary>Describes one custom table (row of the CustomEntity table).</summary>
    public partial class CustomEntityDescriptor
    {
        internal DataRow Row;

        public string Name { get { return Convert.ToString(Row["NAME"]); } }
        public string DisplayName { get { return Convert.ToString(Row["DISPLAYNAME"]); } }
        public string Description { get { return Convert.ToString(Row["DESCRIPTION"]); } }
        public ParentEntity ParentEntity { get { return Row["PARENTENTITY"] is int i ? (ParentEntity)i : ParentEntity.None; } }
        public bool IsSubEntity { get { return Row["ISSUBENTITY"] is bool b && b; } }
        public string TableName { get { return Name; } }
        public override string ToString() { return DisplayName; }
        public override bool Equals(object obj) { return obj is CustomEntityDescriptor d && string.Equals(d.Name, Name, StringComparison.OrdinalIgnoreCase); }
        public override int GetHashCode() { return Name.ToUpperInvariant().GetHashCode(); }
    }

    public partial class CustomEntity : MutableEntity
    {
        public CustomEntity() { }
        public CustomEntityDescriptor Descriptor { get { return ((ICustomEntityManager)Mgr).Descriptor; } }
    }

    /// <summary>A record of a custom sub-entity table; attached to the parent records set on it.</summary>
    public partial class CustomSubEntity : CustomEntity
    {
        private readonly List<Guid> _newParents = new List<Guid>();

        public CustomSubEntity() { }

        /// <summary>Replaces the parents of one kind (ofKind: those linked now); the other kinds stay linked.</summary>
        private void SetParents(IEnumerable<MutableEntity> parents, IEnumerable<MutableEntity> ofKind)
        {
            List<Guid> ids = parents == null ? new List<Guid>() : parents.Select(p => p.ID).ToList();
            List<Guid> olds = ofKind.Select(p => p.ID).ToList();
            if (IsNew) { _newParents.RemoveAll(olds.Contains); _newParents.AddRange(ids); return; }
            foreach (Guid old in olds) Mgr.Framework.Store.Unlink("SubEntityParent", ID, old);
            foreach (Guid id in ids) Mgr.Framework.Store.Link("SubEntityParent", ID, id);
            Mgr.Framework.Store.Save();
        }

        internal void AddParent(Guid id) { if (IsNew) _newParents.Add(id); else Mgr.Framework.Store.Link("SubEntityParent", ID, id); }

        public void SetOpportunities(Act.Framework.Opportunities.OpportunityList list) { SetParents(list, GetOpportunities(null)); }
        public void SetContacts(Act.Framework.Contacts.ContactList list) { SetParents(list, GetContacts(null)); }
        public void SetCompanies(Act.Framework.Companies.CompanyList list) { SetParents(list, GetCompanies(null)); }
        public void SetGroups(Act.Framework.Groups.GroupList list) { SetParents(list, GetGroups(null)); }

        internal List<Guid> ParentIds { get { return IsNew ? _newParents : Mgr.Framework.Store.Linked("SubEntityParent", ID); } }

        public Act.Framework.Contacts.ContactList GetContacts(SortCriteria[] sorts) { var f = Mgr.Framework; return new Act.Framework.Contacts.ContactList(f.Contacts, SortCriteria.Sort(f.Contacts.ByIds(ParentIds), sorts)); }
        public Act.Framework.Companies.CompanyList GetCompanies(SortCriteria[] sorts) { var f = Mgr.Framework; return new Act.Framework.Companies.CompanyList(f.Companies, SortCriteria.Sort(f.Companies.ByIds(ParentIds), sorts)); }
        public Act.Framework.Groups.GroupList GetGroups(SortCriteria[] sorts) { var f = Mgr.Framework; return new Act.Framework.Groups.GroupList(f.Groups, SortCriteria.Sort(f.Groups.ByIds(ParentIds), sorts)); }
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts) { var f = Mgr.Framework; return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, SortCriteria.Sort(f.Opportunities.ByIds(ParentIds), sorts)); }

        internal override void OnUpdated(bool isNew, Dictionary<string, object> changedFrom)
        {
            foreach (Guid id in _newParents) Mgr.Framework.Store.Link("SubEntityParent", ID, id);
            _newParents.Clear();
        }
    }

    public partial class CustomEntityList<T> : MutableEntityList<T> where T : CustomEntity
    {
        internal Guid Parent;

        public CustomEntityList() { }
        internal CustomEntityList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }

        internal override void InitNew(T entity)
        {
            if (Parent != Guid.Empty && entity is CustomSubEntity s) s.AddParent(Parent);
        }
    }

    internal interface ICustomEntityManager
    {
        CustomEntityDescriptor Descriptor { get; }
    }

    public partial class CustomEntityManager<T> : MutableEntityManager<T>, ICustomEntityManager where T : CustomEntity, new()
    {
        internal CustomEntityManager(ActFramework fwk, CustomEntityDescriptor descriptor) : base(fwk, descriptor.Name)
        {
            Descriptor = descriptor;
            NameColumn = "ID";
        }

        public CustomEntityDescriptor Descriptor { get; }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new CustomEntityFieldDescriptor(c); }

        public CustomEntityFieldDescriptor GetCustomEntityFieldDescriptor(string name) { return FindDescriptor(name) as CustomEntityFieldDescriptor; }
        public CustomEntityFieldDescriptor[] GetCustomEntityFieldDescriptors() { return AllDescriptors().Cast<CustomEntityFieldDescriptor>().ToArray(); }

        public T CreateCustomEntity() { return Create(); }

        public CustomEntityList<T> GetCustomEntities(SortCriteria[] sorts) { return new CustomEntityList<T>(this, Query(null, sorts, null)); }
        public CustomEntityList<T> GetCustomEntities(SortCriteria[] sorts, IFilterCriteria[] filters) { return new CustomEntityList<T>(this, Query(null, sorts, filters)); }
        public CustomEntityList<T> GetCustomEntitiesByID(SortCriteria[] sorts, Guid[] ids) { return new CustomEntityList<T>(this, SortCriteria.Sort(ByIds(ids), sorts)); }
    }

    public partial class CustomSubEntityManager<T> : CustomEntityManager<T> where T : CustomSubEntity, new()
    {
        internal CustomSubEntityManager(ActFramework fwk, CustomEntityDescriptor descriptor) : base(fwk, descriptor) { }

        /// <summary>The records attached to the parent record, filtered and sorted.</summary>
        public CustomEntityList<T> GetCustomSubEntities(MutableEntity parent, SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            Func<MutableEntity, bool> scope = null;
            if (parent != null)
            {
                var ids = new HashSet<Guid>(Framework.Store.LinkedTo("SubEntityParent", parent.ID));
                scope = e => ids.Contains(e.ID);
            }
            return new CustomEntityList<T>(this, Query(scope, sorts, filters)) { Parent = parent == null ? Guid.Empty : parent.ID };
        }

        public CustomEntityList<T> GetCustomSubEntities(MutableEntity parent, SortCriteria[] sorts)
        {
            return GetCustomSubEntities(parent, sorts, null);
        }
    }

    /// <summary>The framework's custom tables: their descriptors, creation, deletion and managers.</summary>
    public partial class CustomEntityManager
    {
        private readonly ActFramework _fwk;

        internal CustomEntityManager(ActFramework fwk)
        {
            _fwk = fwk;
            _ = Meta;
        }

        private DataTable Meta
        {
            get
            {
                if (_fwk.Store.HasTable("CustomEntity")) return _fwk.Store.Data.Tables["CustomEntity"];
                var t = new DataTable("CustomEntity");
                t.Columns.Add("NAME", typeof(string));
                t.Columns.Add("DISPLAYNAME", typeof(string));
                t.Columns.Add("DESCRIPTION", typeof(string));
                t.Columns.Add("PARENTENTITY", typeof(int));
                t.Columns.Add("ISSUBENTITY", typeof(bool));
                _fwk.Store.Data.Tables.Add(t);
                return t;
            }
        }

        public CustomEntityDescriptor[] GetCustomEntityDescriptors()
        {
            return Meta.Rows.Cast<DataRow>().Select(r => new CustomEntityDescriptor { Row = r }).ToArray();
        }

        public CustomEntityDescriptor GetCustomEntityDescriptor(string name)
        {
            return GetCustomEntityDescriptors().FirstOrDefault(d =>
                string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase) || string.Equals(d.DisplayName, name, StringComparison.OrdinalIgnoreCase));
        }

        public CustomEntityDescriptor CreateCustomSubEntity(string name, string displayName, ParentEntity parent, bool isPrivate, string description)
        {
            if (GetCustomEntityDescriptor(name) != null) throw new ArgumentException("A table named " + name + " already exists.");
            if (_fwk.Store.HasTable(name)) throw new ArgumentException("The name " + name + " is in use.");
            DataRow r = Meta.Rows.Add(name, displayName, description, (int)parent, true);
            _fwk.Store.Table(name);
            _fwk.Store.Save();
            return new CustomEntityDescriptor { Row = r };
        }

        public CustomEntityDescriptor CreateCustomSubEntity(string name, string displayName, ParentEntity parent, bool isPrivate)
        {
            return CreateCustomSubEntity(name, displayName, parent, isPrivate, displayName);
        }

        public void DeleteCustomEntity(CustomEntityDescriptor descriptor)
        {
            if (descriptor == null) throw new ArgumentNullException(nameof(descriptor));
            DataTable t = _fwk.Store.Data.Tables[descriptor.Name];
            if (t != null)
            {
                foreach (DataRow row in t.Rows) _fwk.Store.RemoveLinks((Guid)row["ID"]);
                _fwk.Store.Data.Tables.Remove(t);
            }
            descriptor.Row.Delete();
            Meta.AcceptChanges();
            _fwk.Store.Save();
        }

        public CustomSubEntityManager<T> GetSubEntityManager<T>(CustomEntityDescriptor descriptor) where T : CustomSubEntity, new()
        {
            if (descriptor == null) throw new ArgumentNullException(nameof(descriptor));
            return new CustomSubEntityManager<T>(_fwk, descriptor);
        }

        public CustomSubEntityManager<T> GetSubEntityManager<T>(string name) where T : CustomSubEntity, new()
        {
            CustomEntityDescriptor d = GetCustomEntityDescriptor(name);
            if (d == null) throw new ArgumentException("No custom table named " + name);
            return GetSubEntityManager<T>(d);
        }

        public CustomEntityManager<CustomSubEntity> GetCustomEntityManager(CustomEntityDescriptor descriptor)
        {
            return GetSubEntityManager<CustomSubEntity>(descriptor);
        }
    }
}
