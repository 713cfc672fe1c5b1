// Stand-in for more of the Act! framework the parts call: pick lists, preferences, users and roles, opportunity
// products and dates, group and contact relations, deletes, and the synchronisation log.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework
{
    public partial class ActFramework
    {
        private Act.Framework.Lookups.LookupManager _lookups;
        private Act.Framework.PickLists.PickListManager _pickLists;

        public Act.Framework.Lookups.LookupManager Lookups { get { return _lookups ?? (_lookups = new Act.Framework.Lookups.LookupManager(this)); } }
        public Act.Framework.PickLists.PickListManager PickLists { get { return _pickLists ?? (_pickLists = new Act.Framework.PickLists.PickListManager(this)); } }
        public Act.Framework.Activities.ActivityResourceManager ActivityResources { get { return new Act.Framework.Activities.ActivityResourceManager(this); } }
        public Act.Framework.Synchronization.SynchronizationManager SynchronizationManager { get { return new Act.Framework.Synchronization.SynchronizationManager(this); } }
        public Act.Framework.Preferences.PreferenceManager Preferences { get { return new Act.Framework.Preferences.PreferenceManager(this); } }

        /// <summary>The name of the open database.</summary>
        public string CurrentDatabase { get { return DatabaseName; } }

        /// <summary>The machine holding the database: the data file is on this one.</summary>
        public string CurrentHost { get { return Environment.MachineName; } }
    }

    public partial class ActDatabase
    {
        public string Machine { get { return Environment.MachineName; } }
    }
}

namespace Act.Framework.Synchronization.Utils
{
    public enum SyncDBStatus { Active, DeActivated }
}

namespace Act.Framework.Synchronization
{
    /// <summary>A remote database synchronising with this one (rows of the SyncDB table when present).</summary>
    public partial class SyncDB
    {
        internal DataRow Row;
        public Guid SyncDBID { get { return (Guid)Row["ID"]; } }
        public string Name { get { return Convert.ToString(Row["NAME"]); } }
        public string DBName { get { return Name; } }
        public DateTime LastSuccessSyncDate { get { return Row.Table.Columns.Contains("LASTSYNC") && Row["LASTSYNC"] is DateTime d ? d : DateTime.MinValue; } }
        public Act.Framework.Synchronization.Utils.SyncDBStatus SyncDBStatus { get { return Convert.ToString(Row["STATUS"]) == "DeActivated" ? Act.Framework.Synchronization.Utils.SyncDBStatus.DeActivated : Act.Framework.Synchronization.Utils.SyncDBStatus.Active; } }
        public override string ToString() { return Name; }
    }

    public partial class SynchronizationManager
    {
        public SyncDB[] GetAllSubDBs()
        {
            if (!_fwk.Store.HasTable("SyncDB")) return new SyncDB[0];
            return _fwk.Store.Table("SyncDB").Rows.Cast<DataRow>().Select(r => new SyncDB { Row = r }).ToArray();
        }

        private readonly ActFramework _fwk;
        internal SynchronizationManager(ActFramework fwk) { _fwk = fwk; }

        /// <summary>The synchronisation log beside the data file; empty when the database never synchronised.</summary>
        public string EventLog
        {
            get
            {
                string log = System.IO.Path.ChangeExtension(_fwk.DatabaseFile, ".sync.log");
                return System.IO.File.Exists(log) ? System.IO.File.ReadAllText(log) : "";
            }
        }
    }
}

namespace Act.Framework.Preferences
{
    public partial class PreferenceManager
    {
        private readonly ActFramework _fwk;
        internal PreferenceManager(ActFramework fwk) { _fwk = fwk; }
        public UserPreferencesDB UserPreferencesDB { get { return new UserPreferencesDB(_fwk); } }
    }

    /// <summary>Preferences stored in the database (the Preference table).</summary>
    public partial class UserPreferencesDB
    {
        private readonly ActFramework _fwk;
        internal UserPreferencesDB(ActFramework fwk) { _fwk = fwk; }

        public object GetDBPreference(string name)
        {
            DataRow r = _fwk.Store.Table("Preference").Rows.Cast<DataRow>().FirstOrDefault(x => string.Equals(Convert.ToString(x["NAME"]), name, StringComparison.OrdinalIgnoreCase));
            return r == null || r["VALUE"] is DBNull ? null : r["VALUE"];
        }

        public void SetDBPreference(string name, object value)
        {
            DataTable t = _fwk.Store.Table("Preference");
            DataRow r = t.Rows.Cast<DataRow>().FirstOrDefault(x => string.Equals(Convert.ToString(x["NAME"]), name, StringComparison.OrdinalIgnoreCase));
            if (r == null) { r = t.NewRow(); r["ID"] = Guid.NewGuid(); r["NAME"] = name; t.Rows.Add(r); }
            r["VALUE"] = value == null ? DBNull.Value : value.ToString();
            _fwk.Store.Save();
        }
    }
}

namespace Act.Framework.PickLists
{
    public enum PickListType { Character, Number, Date, List, Decimal, Currency }

    public partial class PickListItem
    {
        public PickListItem(string value, string description) { Value = value; Description = description; }
        public string Value { get; }
        public string Description { get; }
        public override string ToString() { return Value; }
    }

    /// <summary>The values a field offers (rows of the PickList table with its name).</summary>
    public partial class PickList
    {
        internal PickList(string name, IEnumerable<PickListItem> items, PickListType type) { Name = name; Items = new List<PickListItem>(items); Type = type; }
        public string Name { get; }
        public List<PickListItem> Items { get; }
        public PickListType Type { get; }
    }

    public partial class PickListManager
    {
        private readonly ActFramework _fwk;
        internal PickListManager(ActFramework fwk) { _fwk = fwk; }

        public PickList GetPickList(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            var items = _fwk.Store.Table("PickList").Rows.Cast<DataRow>()
                .Where(r => string.Equals(Convert.ToString(r["NAME"]), name, StringComparison.OrdinalIgnoreCase))
                .Select(r => new PickListItem(Convert.ToString(r["VALUE"]), Convert.ToString(r["DESCRIPTION"]))).ToArray();
            return items.Length == 0 ? null : new PickList(name, items, PickListType.Character);
        }

        /// <summary>A new empty pick list; UpdatePickList saves its items.</summary>
        public PickList CreatePickList(PickListType type, string name) { return new PickList(name, new PickListItem[0], type); }

        /// <summary>Replaces the stored items of the pick list with its current ones.</summary>
        public void UpdatePickList(PickList pickList)
        {
            DataTable t = _fwk.Store.Table("PickList");
            foreach (DataRow r in t.Rows.Cast<DataRow>().Where(r => string.Equals(Convert.ToString(r["NAME"]), pickList.Name, StringComparison.OrdinalIgnoreCase)).ToList()) t.Rows.Remove(r);
            foreach (PickListItem i in pickList.Items)
            {
                DataRow r = t.NewRow();
                r["ID"] = Guid.NewGuid(); r["NAME"] = pickList.Name; r["VALUE"] = i.Value; r["DESCRIPTION"] = i.Description; r["CREATEDATE"] = DateTime.Now;
                t.Rows.Add(r);
            }
            _fwk.Store.Save();
        }

        /// <summary>The pick list of a field, or null when it has none.</summary>
        public PickList GetPickList(FieldDescriptor fd)
        {
            return fd == null ? null : GetPickList(fd.PickListName);
        }

        public PickList[] GetPickLists()
        {
            return _fwk.Store.Table("PickList").Rows.Cast<DataRow>().Select(r => Convert.ToString(r["NAME"])).Distinct().Select(GetPickList).ToArray();
        }
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        /// <summary>Administrators and managers may do all; other roles not the database admin features.</summary>
        public bool CanI(string feature)
        {
            if (Name == "Administrator" || Name == "Manager") return true;
            return feature == null || !feature.StartsWith("Database_", StringComparison.Ordinal);
        }

        public bool CanI(Act.Framework.Users.User user, string feature) { return user.Role.CanI(feature); }
    }
}

namespace Act.Framework.Features
{
    public partial class FeatureManager
    {
        public const string Contact_CreateEdit = "Contact_CreateEdit";
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public string DisplayName { get { return Name; } }
        public string UserLogOn { get { return Name; } }
    }

    public partial class UserManager
    {
        public User[] Users { get { return GetAllUsers(); } }

        /// <summary>The users whose role allows the feature.</summary>
        public User[] GetUsers(string feature) { return GetAllUsers().Where(u => u.Role.CanI(feature)).ToArray(); }
    }
}

namespace Act.Framework.Opportunities
{
    /// <summary>A product line of an opportunity (row of the OpportunityProduct table).</summary>
    public partial class OpportunityProduct : Act.Framework.CustomEntities.CustomEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } }
        public string ItemNumber { get { return Convert.ToString(Mgr.Framework.Products.ById(ProductID)?.Fields["ITEMNUMBER"]); } }
        public decimal Price { get { return Fields["PRICE"] is decimal d ? d : 0m; } }
        public decimal Cost { get { return Convert.ToDecimal(Mgr.Framework.Products.ById(ProductID)?.Fields["COST"] ?? 0m); } }
        public decimal Quantity { get { return Fields["QUANTITY"] is decimal d ? d : 0m; } }
        public decimal Total { get { return Fields["TOTAL"] is decimal d ? d : Price * Quantity; } }
        public Guid ProductID { get { return Fields["PRODUCTID"] is Guid g ? g : Guid.Empty; } }
        public Guid OpportunityID { get { return Fields["OPPORTUNITYID"] is Guid g ? g : Guid.Empty; } }

        public OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            return Mgr.Framework.Opportunities.GetOpportunitiesByID(sorts, new[] { OpportunityID });
        }
    }

    public partial class ProductManager
    {
        /// <summary>The product lines of all opportunities.</summary>
        public Act.Framework.CustomEntities.CustomEntityManager<OpportunityProduct> OpportunityProductManager
        {
            get
            {
                DataTable t = Framework.Store.Data.Tables["CustomEntity"];
                DataRow r = t.NewRow();
                r["NAME"] = "OpportunityProduct";
                r["DISPLAYNAME"] = "Opportunity Product";
                r["PARENTENTITY"] = (int)Act.Framework.CustomEntities.ParentEntity.Opportunity;
                r["ISSUBENTITY"] = true;
                return new Act.Framework.CustomEntities.CustomEntityManager<OpportunityProduct>(Framework, new Act.Framework.CustomEntities.CustomEntityDescriptor { Row = r });
            }
        }
    }

    public partial class Opportunity
    {
        private DateTime DateField(string c) { return Fields[c] is DateTime d ? d : DateTime.MinValue; }

        public DateTime EstimatedCloseDate { get { return DateField("CLOSEDATE"); } set { Fields["CLOSEDATE"] = value; } }
        public DateTime OpenDate { get { return DateField("OPENDATE"); } set { Fields["OPENDATE"] = value; } }
        public DateTime ActualCloseDate { get { return DateField("ACTUALCLOSEDATE"); } set { Fields["ACTUALCLOSEDATE"] = value; } }
        public int Probability { get { return Fields["PROBABILITY"] is int i ? i : 0; } set { Fields["PROBABILITY"] = value; } }
        public decimal ProductTotal { get { return GetProducts(null).Sum(p => p.Total); } }
        public decimal Total { get { return Fields["TOTAL"] is decimal d ? d : ProductTotal; } }
        public decimal WeightedTotal { get { return Total * Probability / 100m; } }
        public string User5 { get { return Convert.ToString(Fields["USER5"]); } }

        /// <summary>The user managing the opportunity.</summary>
        public string Manager { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }

        /// <summary>The opportunity's field values in column order.</summary>
        public System.Collections.ArrayList OpportunityFields { get { return new System.Collections.ArrayList(Row.Table.Columns.Cast<DataColumn>().Select(c => Fields[c.ColumnName] ?? "").ToArray()); } }

        public OpportunityProduct[] GetProducts(SortCriteria[] sorts)
        {
            var m = Mgr.Framework.Products.OpportunityProductManager;
            Guid id = ID;
            return SortCriteria.Sort(m.Query(e => ((OpportunityProduct)e).OpportunityID == id, null, null), sorts).Cast<OpportunityProduct>().ToArray();
        }

        public Act.Framework.Companies.CompanyList GetCompanies(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            var ids = GetContacts(null).SelectMany(c => f.Store.Linked("ContactCompany", c.ID)).Distinct();
            return new Act.Framework.Companies.CompanyList(f.Companies, SortCriteria.Sort(f.Companies.ByIds(ids), sorts));
        }

        public Act.Framework.Groups.GroupList GetGroups(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            var ids = GetContacts(null).SelectMany(c => f.Store.LinkedTo("GroupContact", c.ID)).Distinct();
            return new Act.Framework.Groups.GroupList(f.Groups, SortCriteria.Sort(f.Groups.ByIds(ids), sorts));
        }
    }

    public partial class OpportunityManager
    {
        public void DeleteEntity(Opportunity opportunity) { opportunity.Delete(); }

        public OpportunityFieldDescriptor GetProcessFieldDescriptor() { return (OpportunityFieldDescriptor)FindDescriptor("PROCESS"); }
        public OpportunityFieldDescriptor GetStageFieldDescriptor(bool displayName) { return (OpportunityFieldDescriptor)FindDescriptor("STAGE"); }
        public OpportunityFieldDescriptor GetStatusFieldDescriptor() { return (OpportunityFieldDescriptor)FindDescriptor("STATUS"); }

        /// <summary>The opportunities of the group's contacts.</summary>
        public OpportunityList GetOpportunitiesByGroupContacts(Act.Framework.Groups.Group group, SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            var contacts = new HashSet<Guid>(Framework.Store.Linked("GroupContact", group.ID));
            return new OpportunityList(this, Query(e => Framework.Store.Linked("OpportunityContact", e.ID).Any(contacts.Contains), sorts, filters));
        }
    }
}

namespace Act.Framework.Contacts
{
    public partial class Contact
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            var f = Mgr.Framework;
            Guid id = ID;
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => f.Store.Linked("OpportunityContact", e.ID).Contains(id), sorts, filters));
        }
    }

    public partial class ContactList
    {
        public MutableEntity GetMutableEntity(int index) { return this[index]; }
    }
}

namespace Act.Framework.Companies
{
    public partial class Company
    {
        public string RecordManager { get { return Convert.ToString(Fields["RECORDMANAGER"]); } }
    }

    public partial class CompanyManager
    {
        public void DeleteCompany(Company company) { company.Delete(); }
    }
}

namespace Act.Framework.Groups
{
    public partial class Group
    {
        public Guid GroupID { get { return ID; } }

        /// <summary>Makes the group dynamic: its members are the contacts the criteria find (kept as a lookup of the group).</summary>
        public void SetCriteria(Act.Framework.Lookups.Criteria[] criteria)
        {
            var f = Mgr.Framework;
            foreach (Guid old in f.Store.Linked("GroupContact", ID)) f.Store.Unlink("GroupContact", ID, old);
            foreach (var c in f.Lookups.LookupContactsReplace(criteria, true, true).GetContacts(null)) f.Store.Link("GroupContact", ID, c.ID);
            f.Store.Save();
        }
    }

    public partial class GroupManager
    {
        public void DeleteGroup(Group group) { group.Delete(); }

        /// <summary>The groups the contact belongs to.</summary>
        public GroupList GetContactDynamicGroupMembership(Act.Framework.Contacts.Contact contact, SortCriteria[] sorts)
        {
            return new GroupList(this, SortCriteria.Sort(ByIds(Framework.Store.LinkedTo("GroupContact", contact.ID)), sorts));
        }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityManager
    {
        public CustomEntityDescriptor[] GetCustomSubEntities() { return GetCustomEntityDescriptors().Where(d => d.IsSubEntity).ToArray(); }
    }
}
