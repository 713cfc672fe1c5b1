// Stand-in for the Act! record kinds and their managers (contacts, companies, groups, opportunities with
// processes and stages, activities, histories, notes, products, users), each a table of the stand-in's data file.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework.MutableEntities
{
    public abstract partial class MutableEntityManager<T> : MutableEntityManager where T : MutableEntity, new()
    {
        internal MutableEntityManager(ActFramework fwk, string table) : base(fwk, table) { }

        internal override MutableEntity NewEntity() { return new T(); }

        internal List<T> Get(Func<MutableEntity, bool> scope, SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            return Query(scope, sorts, filters).Cast<T>().ToList();
        }

        internal T Create() { return (T)CreateNew(); }

        internal T ById(Guid id)
        {
            DataRow r = Table.Rows.Find(id);
            return r == null ? null : (T)Wrap(r);
        }
    }
}

namespace Act.Framework.Contacts
{
    public partial class Contact : MutableEntity
    {
        public string FullName { get { return Convert.ToString(Fields["NAME"]); } }
        public string Company { get { return Convert.ToString(Fields["COMPANY"]); } }

        /// <summary>The company the contact is linked to, or empty.</summary>
        public Guid CompanyID
        {
            get { return Mgr.Framework.Store.Linked("ContactCompany", ID).FirstOrDefault(); }
        }

        public Act.Framework.Companies.CompanyList GetCompanies(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            return new Act.Framework.Companies.CompanyList(f.Companies, f.Companies.ByIds(f.Store.Linked("ContactCompany", ID)));
        }

        public Act.Framework.Groups.GroupList GetGroups(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            return new Act.Framework.Groups.GroupList(f.Groups, f.Groups.ByIds(f.Store.LinkedTo("GroupContact", ID)));
        }
    }

    public partial class ContactList : MutableEntityList<Contact>
    {
        public ContactList() { }
        internal ContactList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class ContactManager : MutableEntityManager<Contact>
    {
        internal ContactManager(ActFramework fwk) : base(fwk, "Contact") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new ContactFieldDescriptor(c); }

        public ContactFieldDescriptor GetContactFieldDescriptor(string name, bool isDisplayName) { return FindDescriptor(name) as ContactFieldDescriptor; }
        public ContactFieldDescriptor[] GetContactFieldDescriptors() { return AllDescriptors().Cast<ContactFieldDescriptor>().ToArray(); }
        public ContactList GetContacts(SortCriteria[] sorts) { return new ContactList(this, Query(null, sorts, null)); }
        public ContactList GetContacts(SortCriteria[] sorts, IFilterCriteria[] filters) { return new ContactList(this, Query(null, sorts, filters)); }
        public ContactList GetContactsByID(SortCriteria[] sorts, Guid[] ids) { return new ContactList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
        public Contact CreateContact() { return Create(); }
        public Contact GetMyRecord() { return Framework.CurrentUser == null ? null : Framework.CurrentUser.Contact; }
    }
}

namespace Act.Framework.Companies
{
    public partial class Company : MutableEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } }

        public Act.Framework.Contacts.ContactList GetContacts(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            return new Act.Framework.Contacts.ContactList(f.Contacts, SortCriteria.Sort(f.Contacts.ByIds(f.Store.LinkedTo("ContactCompany", ID)), sorts));
        }

        public void AddContacts(Act.Framework.Contacts.ContactList contacts)
        {
            foreach (var c in contacts) Mgr.Framework.Store.Link("ContactCompany", c.ID, ID);
            Mgr.Framework.Store.Save();
        }
    }

    public partial class CompanyList : MutableEntityList<Company>
    {
        public CompanyList() { }
        internal CompanyList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class CompanyManager : MutableEntityManager<Company>
    {
        internal CompanyManager(ActFramework fwk) : base(fwk, "Company") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new CompanyFieldDescriptor(c); }

        public CompanyFieldDescriptor GetCompanyFieldDescriptor(string name, bool isDisplayName) { return FindDescriptor(name) as CompanyFieldDescriptor; }
        public CompanyFieldDescriptor[] GetCompanyFieldDescriptors() { return AllDescriptors().Cast<CompanyFieldDescriptor>().ToArray(); }
        public CompanyList GetCompanies(SortCriteria[] sorts) { return new CompanyList(this, Query(null, sorts, null)); }
        public CompanyList GetCompanies(SortCriteria[] sorts, IFilterCriteria[] filters) { return new CompanyList(this, Query(null, sorts, filters)); }
        public CompanyList GetCompaniesByID([System.Runtime.InteropServices.Optional] SortCriteria[] sorts, Guid[] ids) { return new CompanyList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
        public Company CreateCompany() { return Create(); }
    }
}

namespace Act.Framework.Groups
{
    public partial class Group : MutableEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } set { Fields["NAME"] = value; } }

        public Act.Framework.Contacts.ContactList GetContacts(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            return new Act.Framework.Contacts.ContactList(f.Contacts, SortCriteria.Sort(f.Contacts.ByIds(f.Store.Linked("GroupContact", ID)), sorts));
        }

        public void AddContacts(Act.Framework.Contacts.ContactList contacts)
        {
            foreach (var c in contacts) Mgr.Framework.Store.Link("GroupContact", ID, c.ID);
            Mgr.Framework.Store.Save();
        }

        public void RemoveContacts(Act.Framework.Contacts.ContactList contacts)
        {
            foreach (var c in contacts) Mgr.Framework.Store.Unlink("GroupContact", ID, c.ID);
            Mgr.Framework.Store.Save();
        }
    }

    public partial class GroupList : MutableEntityList<Group>
    {
        public GroupList() { }
        internal GroupList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class GroupManager : MutableEntityManager<Group>
    {
        internal GroupManager(ActFramework fwk) : base(fwk, "Group") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new GroupFieldDescriptor(c); }

        public GroupFieldDescriptor GetGroupFieldDescriptor(string name, bool isDisplayName) { return FindDescriptor(name) as GroupFieldDescriptor; }
        public GroupFieldDescriptor[] GetGroupFieldDescriptors() { return AllDescriptors().Cast<GroupFieldDescriptor>().ToArray(); }
        public GroupList GetGroups(SortCriteria[] sorts) { return new GroupList(this, Query(null, sorts, null)); }
        public GroupList GetGroups(SortCriteria[] sorts, IFilterCriteria[] filters) { return new GroupList(this, Query(null, sorts, filters)); }
        public GroupList GetGroupsByID([System.Runtime.InteropServices.Optional] SortCriteria[] sorts, Guid[] ids) { return new GroupList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
        public Group CreateGroup() { return Create(); }
    }
}

namespace Act.Framework.Opportunities
{
    public enum OpportunityStatus { Open = 0, Closed_Won = 1, Won = 1, Closed_Lost = 2, Lost = 2, Inactive = 3, Pending = 4 }
    public enum ProcessStatus { Active = 0, Inactive = 1 }

    public partial class Opportunity : MutableEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } }

        /// <summary>The stage the opportunity is in (its STAGEID field); setting it moves the opportunity.</summary>
        public Stage Stage
        {
            get { return Fields["STAGEID"] is Guid g ? Mgr.Framework.StageManager.GetStage(g) : null; }
            set { Fields["STAGEID"] = value == null ? null : value.ID; }
        }

        public Process Process { get { return Stage == null ? null : Stage.Process; } }

        public OpportunityStatus Status
        {
            get { return Fields["STATUS"] is int i ? (OpportunityStatus)i : OpportunityStatus.Open; }
            set { Fields["STATUS"] = (int)value; }
        }

        public Act.Framework.Contacts.ContactList GetContacts(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            return new Act.Framework.Contacts.ContactList(f.Contacts, SortCriteria.Sort(f.Contacts.ByIds(f.Store.Linked("OpportunityContact", ID)), sorts));
        }

        public override void Delete()
        {
            base.Delete();
            ((OpportunityManager)Mgr).RaiseDeleted(this);
        }

        /// <summary>A stage change is recorded as a history of the opportunity (type 61).</summary>
        internal override void OnUpdated(bool isNew, Dictionary<string, object> changedFrom)
        {
            if (isNew) ((OpportunityManager)Mgr).RaiseAdded(this);
            if (isNew || !changedFrom.ContainsKey("STAGEID")) return;
            var h = Mgr.Framework.Histories.CreateHistory(this, "Stage changed", "Stage changed to " + Stage + ". ");
            h.Fields["HistoryTypeID"] = 61;
            h.Update();
        }

        public void AddContacts(Act.Framework.Contacts.ContactList contacts)
        {
            foreach (var c in contacts) Mgr.Framework.Store.Link("OpportunityContact", ID, c.ID);
            Mgr.Framework.Store.Save();
        }
    }

    public partial class OpportunityList : MutableEntityList<Opportunity>
    {
        public OpportunityList() { }
        internal OpportunityList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class OpportunityManager : MutableEntityManager<Opportunity>
    {
        internal OpportunityManager(ActFramework fwk) : base(fwk, "Opportunity") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new OpportunityFieldDescriptor(c); }

        public OpportunityFieldDescriptor GetOpportunityFieldDescriptor(string name, bool isDisplayName) { return FindDescriptor(name) as OpportunityFieldDescriptor; }
        public OpportunityFieldDescriptor GetOpportunityFieldDescriptor(string name) { return FindDescriptor(name) as OpportunityFieldDescriptor; }
        public OpportunityFieldDescriptor[] GetOpportunityFieldDescriptors() { return AllDescriptors().Cast<OpportunityFieldDescriptor>().ToArray(); }
        public OpportunityList GetOpportunities(SortCriteria[] sorts) { return new OpportunityList(this, Query(null, sorts, null)); }
        public OpportunityList GetOpportunities(SortCriteria[] sorts, IFilterCriteria[] filters) { return new OpportunityList(this, Query(null, sorts, filters)); }
        public OpportunityList GetOpportunitiesByID(SortCriteria[] sorts, Guid[] ids) { return new OpportunityList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
        public OpportunityList GetOpportunityAsOpportunityList(Opportunity opportunity)
        {
            return new OpportunityList(this, opportunity == null ? new MutableEntity[0] : new MutableEntity[] { opportunity });
        }
        /// <summary>A new opportunity, open until it is closed.</summary>
        public Opportunity CreateOpportunity()
        {
            Opportunity o = Create();
            o.Row["STATUS"] = (int)OpportunityStatus.Open;
            return o;
        }
    }

    public partial class Process
    {
        internal DataRow Row;
        internal StageManager Mgr;

        public Guid ID { get { return (Guid)Row["ID"]; } }
        public string Name { get { return Convert.ToString(Row["NAME"]); } }
        public string Description { get { return Convert.ToString(Row["DESCRIPTION"]); } }
        public ProcessStatus Status { get { return Row["STATUS"] is int i ? (ProcessStatus)i : ProcessStatus.Active; } }
        public Stage[] Stages { get { return Mgr.StagesOf(ID); } }
        public override string ToString() { return Name; }
        public override bool Equals(object obj) { return obj is Process p && p.ID == ID; }
        public override int GetHashCode() { return ID.GetHashCode(); }
    }

    public partial class Stage
    {
        internal DataRow Row;
        internal StageManager Mgr;

        public Guid ID { get { return (Guid)Row["ID"]; } }
        public string Name { get { return Convert.ToString(Row["NAME"]); } }
        public string Description { get { return Convert.ToString(Row["DESCRIPTION"]); } }
        public int Number { get { return Row["NUMBER"] is int i ? i : 0; } }
        public int Probability { get { return Row["PROBABILITY"] is int i ? i : 0; } }
        public Process Process { get { return Row["PROCESSID"] is Guid g ? Mgr.GetProcess(g) : null; } }
        public override string ToString() { return Name; }
        public override bool Equals(object obj) { return obj is Stage s && s.ID == ID; }
        public override int GetHashCode() { return ID.GetHashCode(); }
    }

    /// <summary>The sales processes and their stages (tables Process and Stage).</summary>
    public partial class StageManager
    {
        private readonly ActFramework _fwk;

        internal StageManager(ActFramework fwk)
        {
            _fwk = fwk;
            DataTable p = fwk.Store.Table("Process");
            foreach (var c in new[] { "NAME", "DESCRIPTION" }) if (!p.Columns.Contains(c)) p.Columns.Add(c, typeof(string));
            if (!p.Columns.Contains("STATUS")) p.Columns.Add("STATUS", typeof(int));
            DataTable s = fwk.Store.Table("Stage");
            foreach (var c in new[] { "NAME", "DESCRIPTION" }) if (!s.Columns.Contains(c)) s.Columns.Add(c, typeof(string));
            if (!s.Columns.Contains("NUMBER")) s.Columns.Add("NUMBER", typeof(int));
            if (!s.Columns.Contains("PROBABILITY")) s.Columns.Add("PROBABILITY", typeof(int));
            if (!s.Columns.Contains("PROCESSID")) s.Columns.Add("PROCESSID", typeof(Guid));
        }

        public Process[] Processes
        {
            get
            {
                return _fwk.Store.Table("Process").Rows.Cast<DataRow>().Select(r => new Process { Row = r, Mgr = this })
                    .OrderBy(p => p.Name).ToArray();
            }
        }

        public Process GetProcess(Guid id)
        {
            DataRow r = _fwk.Store.Find("Process", id);
            return r == null ? null : new Process { Row = r, Mgr = this };
        }

        public Stage GetStage(Guid id)
        {
            DataRow r = _fwk.Store.Find("Stage", id);
            return r == null ? null : new Stage { Row = r, Mgr = this };
        }

        public Stage[] GetStages() { return AllStages().ToArray(); }

        internal IEnumerable<Stage> AllStages()
        {
            return _fwk.Store.Table("Stage").Rows.Cast<DataRow>().Select(r => new Stage { Row = r, Mgr = this }).OrderBy(s => s.Number);
        }

        internal Stage[] StagesOf(Guid processId)
        {
            return AllStages().Where(s => s.Row["PROCESSID"] is Guid g && g == processId).ToArray();
        }
    }
}

namespace Act.Framework.Histories
{
    public partial class History : MutableEntity
    {
        public string Regarding { get { return Convert.ToString(Fields["Regarding"]); } set { Fields["Regarding"] = value; } }
        public string Details { get { return Convert.ToString(Fields["Details"]); } set { Fields["Details"] = value; } }
        public DateTime StartTime { get { return Fields["StartTime"] is DateTime d ? d : DateTime.MinValue; } set { Fields["StartTime"] = value; } }

        /// <summary>The records the history is about (contacts, companies, groups, opportunities).</summary>
        internal readonly List<Guid> NewRegarding = new List<Guid>();

        internal override void OnUpdated(bool isNew, Dictionary<string, object> changedFrom)
        {
            foreach (Guid id in NewRegarding) Mgr.Framework.Store.Link("HistoryOf", ID, id);
            NewRegarding.Clear();
            if (isNew) ((HistoryManager)Mgr).RaiseCreated(this);
        }
    }

    public partial class HistoryList : MutableEntityList<History>
    {
        public HistoryList() { }
        internal HistoryList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class HistoryManager : MutableEntityManager<History>
    {
        internal HistoryManager(ActFramework fwk) : base(fwk, "History") { NameColumn = "Regarding"; }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new HistoryFieldDescriptor(c); }

        public delegate void CreateHistoryCompleteDelegate(History history);
        public event CreateHistoryCompleteDelegate CreateHistoryComplete;

        internal void RaiseCreated(History h) { CreateHistoryComplete?.Invoke(h); }

        /// <summary>The histories about one record (all when it is null) that pass the filters.</summary>
        public HistoryList GetHistories(SortCriteria[] sorts, MutableEntity about, IFilterCriteria[] filters, bool includePrivate)
        {
            Func<MutableEntity, bool> scope = null;
            if (about != null)
            {
                var ids = Act.Framework.Regarding.To(about, "HistoryOf");
                scope = e => ids.Contains(e.ID);
            }
            return new HistoryList(this, Query(scope, sorts, filters));
        }

        public HistoryList GetHistories(SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            return new HistoryList(this, Query(null, sorts, filters));
        }

        public HistoryList GetHistoriesByID(SortCriteria[] sorts, Guid[] ids) { return new HistoryList(this, SortCriteria.Sort(ByIds(ids), sorts)); }

        public History CreateHistory(MutableEntity about, string regarding, string details)
        {
            History h = Create();
            if (about != null) h.NewRegarding.Add(about.ID);
            h.Regarding = regarding;
            h.Details = details;
            h.StartTime = DateTime.Now;
            return h;
        }
    }

    public partial class HistorySortCriteria : SortCriteria
    {
        public HistorySortCriteria(FieldDescriptor fieldDescriptor, System.ComponentModel.ListSortDirection direction) : base(fieldDescriptor, direction) { }
    }
}

namespace Act.Framework.Notes
{
    public partial class Note : MutableEntity
    {
        public string NoteText { get { return Convert.ToString(Fields["NoteText"]); } set { Fields["NoteText"] = value; } }
    }

    public partial class NoteList : MutableEntityList<Note>
    {
        public NoteList() { }
        internal NoteList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class NoteManager : MutableEntityManager<Note>
    {
        internal NoteManager(ActFramework fwk) : base(fwk, "Note") { NameColumn = "NoteText"; }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new NoteFieldDescriptor(c); }

        public NoteList GetNotes(SortCriteria[] sorts, IFilterCriteria[] filters) { return new NoteList(this, Query(null, sorts, filters)); }
        public NoteList GetNotesByID(SortCriteria[] sorts, Guid[] ids) { return new NoteList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
    }
}

namespace Act.Framework.Activities
{
    public partial class Activity : MutableEntity
    {
        public string Regarding { get { return Convert.ToString(Fields["Regarding"]); } set { Fields["Regarding"] = value; } }
        public DateTime StartTime { get { return Fields["StartTime"] is DateTime d ? d : DateTime.MinValue; } set { Fields["StartTime"] = value; } }
        public DateTime EndTime { get { return Fields["EndTime"] is DateTime d ? d : DateTime.MinValue; } set { Fields["EndTime"] = value; } }
    }

    public partial class ActivityList : MutableEntityList<Activity>
    {
        public ActivityList() { }
        internal ActivityList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class ActivityManager : MutableEntityManager<Activity>
    {
        internal ActivityManager(ActFramework fwk) : base(fwk, "Activity") { NameColumn = "Regarding"; }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new ActivityFieldDescriptor(c); }

        public ActivityFieldDescriptor GetActivityFieldDescriptor(string name) { return FindDescriptor(name) as ActivityFieldDescriptor; }
        public ActivityFieldDescriptor[] GetActivityFieldDescriptors() { return AllDescriptors().Cast<ActivityFieldDescriptor>().ToArray(); }
        public ActivityList GetActivities(SortCriteria[] sorts, IFilterCriteria[] filters) { return new ActivityList(this, Query(null, sorts, filters)); }
        public ActivityList GetActivitiesByID(SortCriteria[] sorts, Guid[] ids) { return new ActivityList(this, SortCriteria.Sort(ByIds(ids), sorts)); }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class Product : MutableEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } }
    }

    public partial class ProductList : MutableEntityList<Product>
    {
        public ProductList() { }
        internal ProductList(MutableEntityManager m, IEnumerable<MutableEntity> items) : base(m, items) { }
    }

    public partial class ProductManager : MutableEntityManager<Product>
    {
        internal ProductManager(ActFramework fwk) : base(fwk, "Product") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new ProductFieldDescriptor(c); }

        public ProductList GetProducts(SortCriteria[] sorts) { return new ProductList(this, Query(null, sorts, null)); }
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        public Role(string name) { Name = name; }
        public string Name { get; }
        public override string ToString() { return Name; }
    }
}

namespace Act.Framework.Users
{
    public enum Status { Active, Enabled, Pending, Inactive }

    public partial class User : MutableEntity
    {
        public string Name { get { return Convert.ToString(Fields["NAME"]); } }
        public string UserName { get { return Name; } }
        public Act.Framework.Roles.Role Role { get { return new Act.Framework.Roles.Role(Convert.ToString(Fields["ROLE"])); } }

        public Status Status
        {
            get { return Fields["STATUS"] is string s && Enum.TryParse(s, out Status st) ? st : Status.Active; }
        }

        /// <summary>The user's own contact record ("My Record").</summary>
        public Act.Framework.Contacts.Contact Contact
        {
            get { return Fields["CONTACTID"] is Guid g ? Mgr.Framework.Contacts.ById(g) : null; }
        }
    }

    public partial class UserManager : MutableEntityManager<User>
    {
        internal UserManager(ActFramework fwk) : base(fwk, "User") { }

        internal override FieldDescriptor MakeDescriptor(DataColumn c) { return new UserFieldDescriptor(c); }

        public User[] GetAllUsers() { return Get(null, null, null).ToArray(); }
        public User GetUser(string name) { return Get(e => string.Equals(((User)e).Name, name, StringComparison.OrdinalIgnoreCase), null, null).FirstOrDefault(); }
    }
}
