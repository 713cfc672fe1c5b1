// Stand-in for Act! activities, histories and notes beyond the basics (Act.Framework.Activities, .Histories, .Notes):
// types and priorities kept in the data file, criteria, the records an item is about, deletes and date ranges.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework
{
    /// <summary>Passes records whose date field lies in the range (both ends included).</summary>
    public partial class DateFilterCriteria : IFilterCriteria
    {
        public DateFilterCriteria(FieldDescriptor fieldDescriptor, DateTime from, DateTime to)
        {
            FieldDescriptor = fieldDescriptor; From = from; To = to;
        }

        public FieldDescriptor FieldDescriptor { get; }
        public DateTime From { get; }
        public DateTime To { get; }

        public bool IsMatch(MutableEntity entity)
        {
            return entity.Fields[FieldDescriptor] is DateTime d && d >= From && d <= To;
        }
    }

    /// <summary>Criteria joined by And or Or.</summary>
    public partial class FilterClause : IFilterCriteria
    {
        public enum LogicalConnector { And, Or }

        public FilterClause(IFilterCriteria[] criteria, LogicalConnector connector)
        {
            Criteria = criteria; Connector = connector;
        }

        public IFilterCriteria[] Criteria { get; }
        public LogicalConnector Connector { get; }

        public bool IsMatch(MutableEntity entity)
        {
            if (Criteria == null || Criteria.Length == 0) return true;
            return Connector == LogicalConnector.Or ? Criteria.Any(c => c.IsMatch(entity)) : Criteria.All(c => c.IsMatch(entity));
        }
    }

    public enum AggregationType { None, Contact, Company, Group }

    public partial class UnsupportedSQLServerEngineException : Exception
    {
        public UnsupportedSQLServerEngineException(string message) : base(message) { }
    }

    /// <summary>A named reference row (activity type, priority, history type): tables of the data file.</summary>
    public abstract partial class ReferenceItem
    {
        internal DataRow Row;
        public int ID { get { return Row["NUMBER"] is int i ? i : 0; } }
        public string Name { get { return Convert.ToString(Row["NAME"]); } }
        public override string ToString() { return Name; }
        public override bool Equals(object obj) { return obj is ReferenceItem r && r.GetType() == GetType() && r.ID == ID; }
        public override int GetHashCode() { return ID; }

        internal static T[] All<T>(ActFramework fwk, string table) where T : ReferenceItem, new()
        {
            return fwk.Store.Table(table).Rows.Cast<DataRow>().Select(r => new T { Row = r }).OrderBy(t => t.ID).ToArray();
        }
    }

    /// <summary>Links a record to others of a kind (the records a history, note or activity is about).</summary>
    internal static class Regarding
    {
        public static List<Guid> Of(MutableEntity e, string kind)
        {
            return e.Mgr.Framework.Store.Linked(kind, e.ID);
        }

        /// <summary>Fields Act! fills from the contacts a record is about (by table and column).</summary>
        internal static readonly Dictionary<string, Func<MutableEntity, object>> Computed = new Dictionary<string, Func<MutableEntity, object>>
        {
            { "History.ContactSummary", e => ContactNames(e, "HistoryOf", "NAME") },
            { "Note.ContactSummary", e => ContactNames(e, "NoteOf", "NAME") },
            { "Opportunity.CONTACT", e => ContactNames(e, "OpportunityContact", "NAME") },
            { "Opportunity.COMPANY", e => ContactNames(e, "OpportunityContact", "COMPANY") },
            { "Opportunity.PROCESS", e => ((Act.Framework.Opportunities.Opportunity)e).Process?.Name },
            { "Opportunity.STAGE", e => ((Act.Framework.Opportunities.Opportunity)e).Stage?.Name },
        };

        private static string ContactNames(MutableEntity e, string kind, string column)
        {
            return string.Join("; ", e.Mgr.Framework.Contacts.ByIds(Of(e, kind)).Select(c => Convert.ToString(c.Fields[column])).Distinct());
        }

        /// <summary>The records linked to the entity; a group's also include those of its member contacts, as in Act!.</summary>
        public static HashSet<Guid> To(MutableEntity about, string kind)
        {
            var ids = new HashSet<Guid>(about.Mgr.Framework.Store.LinkedTo(kind, about.ID));
            if (about is Act.Framework.Groups.Group g)
                foreach (var c in g.GetContacts(null)) ids.UnionWith(about.Mgr.Framework.Store.LinkedTo(kind, c.ID));
            return ids;
        }
    }
}

namespace Act.Framework.Activities
{
    public enum FirstInstanceRestriction { AllInstances, FirstOnly, FirstOnlyIfScheduler, NoRestriction, Unscheduled, WholeOccurrences, None = AllInstances }
    public enum StandardActivityType { Call = 1, Meeting = 2, ToDo = 3, Personal = 4, Vacation = 5 }
    public enum RecurrenceFrequency { RecurrenceNone, Daily, Weekly, Monthly, Yearly }
    public enum ActivityInvitationStatus { None, Accepted, Declined, Tentative, Pending }

    public partial class ActivityType : Act.Framework.ReferenceItem
    {
        public int ActivityTypeId { get { return ID; } }
        public bool IsActive { get { return !(Row.Table.Columns.Contains("INACTIVE") && Row["INACTIVE"] is bool b && b); } }
    }
    public partial class ActivityPriority : Act.Framework.ReferenceItem { }

    /// <summary>A contact an activity is with.</summary>
    public partial class ActivityContact
    {
        internal ActivityContact(Act.Framework.Contacts.Contact contact) { Contact = contact; }
        public Act.Framework.Contacts.Contact Contact { get; }
        public Guid Key { get { return Contact.ID; } }
        public string DisplayName { get { return Contact.ToString(); } }
        public override string ToString() { return DisplayName; }
    }

    public partial interface IActivityFilterCriteria : IFilterCriteria { }

    public partial interface IActivity
    {
        Guid ActivityId { get; }
        string Regarding { get; set; }
        DateTime StartTime { get; set; }
    }

    public partial class ActivityContactCollection : List<ActivityContact>
    {
        public void Add(Act.Framework.Contacts.Contact contact) { Add(new ActivityContact(contact)); }
    }

    /// <summary>A new activity made by CreateActivity; Update saves it.</summary>
    public partial class ActivityTemplate : Activity { }

    public partial class ActivityInFilterCriteria : InFilterCriteria, IActivityFilterCriteria
    {
        public ActivityInFilterCriteria(ActivityFieldDescriptor fieldDescriptor, Array values) : base(fieldDescriptor, values) { }
    }

    public partial class ActivityComparisonFilterCriteria : ComparisonFilterCriteria, IActivityFilterCriteria
    {
        public ActivityComparisonFilterCriteria(ActivityFieldDescriptor fieldDescriptor, Operation operation, object value) : base(fieldDescriptor, operation, value) { }
    }

    /// <summary>A SQL text condition; the stand-in's data file holds no SQL, so it reads the LIKE pattern on a field.</summary>
    public partial class ActivityStaticTextFilterCriteria : IActivityFilterCriteria
    {
        public ActivityStaticTextFilterCriteria(string sql) { Sql = sql; }
        public string Sql { get; }

        public bool IsMatch(MutableEntity entity)
        {
            var m = System.Text.RegularExpressions.Regex.Match(Sql, @"^\s*\w+\.(\w+)\s+like\s+'%(.*)%'\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            if (!m.Success) return true;
            object v = entity.Fields[m.Groups[1].Value];
            return v != null && v.ToString().IndexOf(m.Groups[2].Value.Replace("''", "'"), StringComparison.OrdinalIgnoreCase) >= 0;
        }
    }

    public partial class ActivityFilterClause : FilterClause, IActivityFilterCriteria
    {
        public ActivityFilterClause(IActivityFilterCriteria[] criteria, LogicalConnector connector) : base(criteria, connector) { }
    }

    public partial class ActivitySortCriteria : SortCriteria
    {
        public ActivitySortCriteria(FieldDescriptor fieldDescriptor, ListSortDirection direction) : base(fieldDescriptor, direction) { }
    }

    public partial class Activity : IActivity
    {
        public bool IsCleared { get { return Fields["Cleared"] is bool b && b; } set { Fields["Cleared"] = value; } }
        public bool Timeless { get { return Fields["Timeless"] is bool b && b; } }
        public RecurrenceFrequency RecurFreq { get { return RecurrenceFrequency.RecurrenceNone; } }

        public ActivityType Type
        {
            get { return ((ActivityManager)Mgr).GetActivityTypes().FirstOrDefault(t => string.Equals(t.Name, Convert.ToString(Fields["ActivityType"]), StringComparison.OrdinalIgnoreCase)); }
            set { Fields["ActivityType"] = value == null ? null : value.Name; }
        }

        public ActivityPriority Priority
        {
            get { return ((ActivityManager)Mgr).GetActivityPriorities(true).FirstOrDefault(t => string.Equals(t.Name, Convert.ToString(Fields["Priority"]), StringComparison.OrdinalIgnoreCase)); }
            set { Fields["Priority"] = value == null ? null : value.Name; }
        }

        private ActivityContactCollection _contacts;

        /// <summary>The contacts the activity is with; contacts added are linked when the activity is saved.</summary>
        public ActivityContactCollection ActivityContacts
        {
            get
            {
                if (_contacts == null)
                {
                    _contacts = new ActivityContactCollection();
                    if (!IsNew)
                        _contacts.AddRange(Mgr.Framework.Contacts.ByIds(Act.Framework.Regarding.Of(this, "ActivityContact")).Select(c => new ActivityContact((Act.Framework.Contacts.Contact)c)));
                }
                return _contacts;
            }
        }

        public string Details { get { return Convert.ToString(Fields["Details"]); } set { Fields["Details"] = value; } }
        public Guid ActivityId { get { return ID; } }

        internal override void OnUpdated(bool isNew, Dictionary<string, object> changedFrom)
        {
            if (_contacts != null)
                foreach (ActivityContact c in _contacts) Mgr.Framework.Store.Link("ActivityContact", ID, c.Key);
            var m = (ActivityManager)Mgr;
            if (isNew) m.RaiseCreated(this);
            if (changedFrom.ContainsKey("Cleared") && IsCleared) m.RaiseCleared(this);
        }
    }

    public partial class ActivityManager
    {
        public delegate void ActivityEventHandler(IActivity activity);
        public event ActivityEventHandler CreateActivityComplete;
        public event ActivityEventHandler ActivityCleared;

        internal void RaiseCreated(Activity a) { CreateActivityComplete?.Invoke(a); }
        internal void RaiseCleared(Activity a) { ActivityCleared?.Invoke(a); }

        /// <summary>A new activity of the type, times and scheduling user; saved by its Update.</summary>
        public ActivityTemplate CreateActivity(ActivityType type, DateTime start, DateTime end, Guid scheduledBy)
        {
            var a = new ActivityTemplate { Row = Table.NewRow(), Mgr = this };
            a.Row["ID"] = Guid.NewGuid();
            a.Row["Cleared"] = false;
            a.Type = type;
            a.StartTime = start;
            a.EndTime = end;
            return a;
        }

        public ActivityType[] GetActivityTypes() { return Act.Framework.ReferenceItem.All<ActivityType>(Framework, "ActivityType"); }
        public ActivityType GetActivityType(int id) { return GetActivityTypes().FirstOrDefault(t => t.ID == id); }
        public ActivityType GetActivityType(StandardActivityType type) { return GetActivityType((int)type); }
        public ActivityType GetActivityType(string name) { return GetActivityTypes().FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase)); }
        public ActivityPriority[] GetActivityPriorities(bool includeAll) { return Act.Framework.ReferenceItem.All<ActivityPriority>(Framework, "ActivityPriority"); }
        public ActivityPriority GetActivityPriority(int id) { return GetActivityPriorities(true).FirstOrDefault(t => t.ID == id); }
        public ActivityPriority GetActivityPriority(string name) { return GetActivityPriorities(true).FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase)); }

        private Func<MutableEntity, bool> InRange(DateTime from, DateTime to)
        {
            return e => e.Fields["StartTime"] is DateTime d && d >= from && d <= to;
        }

        private static SortCriteria[] Sorts(object sorts)
        {
            if (sorts is SortCriteria s) return new[] { s };
            return sorts as SortCriteria[];
        }

        private static IFilterCriteria[] Filters(object filters)
        {
            if (filters is IFilterCriteria f) return new[] { f };
            if (filters is Array a) return a.OfType<IFilterCriteria>().ToArray();
            return null;
        }

        private ActivityList ForContacts(IEnumerable<Guid> contactIds, object sorts, object filters, DateTime from, DateTime to)
        {
            var ids = new HashSet<Guid>(contactIds);
            var inRange = InRange(from, to);
            return new ActivityList(this, Query(e => inRange(e) && Act.Framework.Regarding.Of(e, "ActivityContact").Any(ids.Contains), Sorts(sorts), Filters(filters)));
        }

        public ActivityList GetActivityList(object sorts, object filters, DateTime from, DateTime to)
        {
            return new ActivityList(this, Query(InRange(from, to), Sorts(sorts), Filters(filters)));
        }

        public ActivityList GetActivities(object sorts, object filters, DateTime from, DateTime to, FirstInstanceRestriction restriction, bool includePrivate)
        {
            return GetActivityList(sorts, filters, from, to);
        }

        public ActivityList GetTaskListItems(object sorts, object filters, DateTime from, DateTime to, params object[] options)
        {
            return GetActivityList(sorts, filters, from, to);
        }

        public ActivityList GetActivitiesForContact(object sorts, object filters, Act.Framework.Contacts.Contact contact, FirstInstanceRestriction restriction)
        {
            return ForContacts(new[] { contact.ID }, sorts, filters, DateTime.MinValue, DateTime.MaxValue);
        }

        public ActivityList GetActivitiesForGroups(object sorts, object filters, Act.Framework.Groups.Group group, DateTime from, DateTime to, FirstInstanceRestriction restriction, bool includePrivate)
        {
            return ForContacts(Framework.Store.Linked("GroupContact", group.ID), sorts, filters, from, to);
        }

        public ActivityList GetActivitiesForAllGroupContacts(object sorts, object filters, Act.Framework.Groups.Group group, DateTime from, DateTime to, FirstInstanceRestriction restriction, bool includePrivate)
        {
            return GetActivitiesForGroups(sorts, filters, group, from, to, restriction, includePrivate);
        }

        public Activity[] GetActivityInstancesByActivityId(Guid[] ids) { return ByIds(ids).Cast<Activity>().ToArray(); }

        public void DeleteActivity(Activity activity, object grantor, bool notify) { activity.Delete(); }

        public void UnClearActivity(Activity activity, object grantor)
        {
            activity.IsCleared = false;
            activity.Update();
        }
    }

    /// <summary>The resources (rooms, equipment) activities can book; held in the ActivityResource table when present.</summary>
    public partial class ActivityResourceManager
    {
        private readonly ActFramework _fwk;
        internal ActivityResourceManager(ActFramework fwk) { _fwk = fwk; }

        public Act.Framework.ActivityResources.ActivityResourceCollection GetResources()
        {
            var list = new Act.Framework.ActivityResources.ActivityResourceCollection();
            if (_fwk.Store.HasTable("ActivityResource"))
                list.AddRange(_fwk.Store.Table("ActivityResource").Rows.Cast<DataRow>().Select(r => new Act.Framework.ActivityResources.ActivityResource(Convert.ToString(r["NAME"]))));
            return list;
        }
    }
}

namespace Act.Framework.ActivityResources
{
    public partial class ActivityResource
    {
        internal ActivityResource(string name) { Name = name; }
        public string Name { get; }
        public override string ToString() { return Name; }
    }

    public partial class ActivityResourceCollection : List<ActivityResource> { }
}

namespace Act.Framework.Histories
{
    public partial class HistoryType : Act.Framework.ReferenceItem { }

    public partial class History
    {
        public DateTime EndTime { get { return Fields["EndTime"] is DateTime d ? d : DateTime.MinValue; } set { Fields["EndTime"] = value; } }
        public Guid ManageUserID { get; set; }
        public Guid CreateUserID { get; set; }

        /// <summary>A file attached to the history (its path kept in the ATTACHMENT column).</summary>
        public Act.Framework.SupplementalFiles.Attachment Attachment
        {
            get { string p = Row.Table.Columns.Contains("ATTACHMENT") ? Convert.ToString(Fields["ATTACHMENT"]) : ""; return p.Length == 0 ? null : new Act.Framework.SupplementalFiles.Attachment(p); }
            set
            {
                if (!Row.Table.Columns.Contains("ATTACHMENT")) Mgr.Framework.Store.AddColumn("History", "ATTACHMENT", "Attachment", typeof(string));
                Fields["ATTACHMENT"] = value == null ? null : value.FilePath;
            }
        }

        public override void Delete()
        {
            base.Delete();
            ((HistoryManager)Mgr).RaiseDeleted(this);
        }

        public HistoryType HistoryType
        {
            get { return ((HistoryManager)Mgr).GetHistoryTypes().FirstOrDefault(t => Fields["HistoryTypeID"] is int i && t.ID == i); }
            set { Fields["HistoryTypeID"] = value == null ? null : value.ID; }
        }

        private List<Guid> About { get { return Act.Framework.Regarding.Of(this, "HistoryOf"); } }
        public Act.Framework.Contacts.ContactList ContactList { get { var f = Mgr.Framework; return new Act.Framework.Contacts.ContactList(f.Contacts, f.Contacts.ByIds(About)); } set { Regards(value); } }
        public Act.Framework.Companies.CompanyList CompanyList { get { var f = Mgr.Framework; return new Act.Framework.Companies.CompanyList(f.Companies, f.Companies.ByIds(About)); } set { Regards(value); } }
        public Act.Framework.Groups.GroupList GroupList { get { var f = Mgr.Framework; return new Act.Framework.Groups.GroupList(f.Groups, f.Groups.ByIds(About)); } set { Regards(value); } }
        public Act.Framework.Opportunities.OpportunityList OpportunityList { get { var f = Mgr.Framework; return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.ByIds(About)); } set { Regards(value); } }
    }

    public partial class HistoryManager
    {
        public event EventHandler HistoryDeleted;

        public HistoryType GetHistoryType(string name) { return GetHistoryTypes().FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase)); }
        public HistoryType GetHistoryType(int id) { return GetHistoryTypes().FirstOrDefault(t => t.ID == id); }
        internal void RaiseDeleted(History h) { HistoryDeleted?.Invoke(h, EventArgs.Empty); }

        public HistoryType[] GetHistoryTypes() { return Act.Framework.ReferenceItem.All<HistoryType>(Framework, "HistoryType"); }
        public void DeleteHistory(History history) { history.Delete(); }
        public void DeleteHistories(History[] histories) { foreach (History h in histories) h.Delete(); }

        public HistoryList GetHistories(SortCriteria[] sorts, MutableEntity about, AggregationType aggregation, IFilterCriteria[] filters, bool includePrivate)
        {
            return GetHistories(sorts, about, filters, includePrivate);
        }
    }
}

namespace Act.Framework.Notes
{
    public partial class NoteSortCriteria : SortCriteria
    {
        public NoteSortCriteria(FieldDescriptor fieldDescriptor, ListSortDirection direction) : base(fieldDescriptor, direction) { }
    }

    public partial class Note
    {
        public DateTime DisplayDate { get { return Fields["ManageDate"] is DateTime d ? d : DateTime.MinValue; } set { Fields["ManageDate"] = value; } }

        private List<Guid> About { get { return Act.Framework.Regarding.Of(this, "NoteOf"); } }
        public Act.Framework.Contacts.ContactList ContactList { get { var f = Mgr.Framework; return new Act.Framework.Contacts.ContactList(f.Contacts, f.Contacts.ByIds(About)); } }
        public Act.Framework.Companies.CompanyList CompanyList { get { var f = Mgr.Framework; return new Act.Framework.Companies.CompanyList(f.Companies, f.Companies.ByIds(About)); } }
        public Act.Framework.Groups.GroupList GroupList { get { var f = Mgr.Framework; return new Act.Framework.Groups.GroupList(f.Groups, f.Groups.ByIds(About)); } }
        public Act.Framework.Opportunities.OpportunityList OpportunityList { get { var f = Mgr.Framework; return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.ByIds(About)); } }
    }

    public partial class NoteManager
    {
        public void DeleteNote(Note note) { note.Delete(); }
        public void DeleteNotes(Note[] notes) { foreach (Note n in notes) n.Delete(); }

        /// <summary>The notes about one record (all when it is null).</summary>
        public NoteList GetNotes(SortCriteria[] sorts, MutableEntity about, AggregationType aggregation, IFilterCriteria[] filters, bool includePrivate)
        {
            Func<MutableEntity, bool> scope = null;
            if (about != null)
            {
                var ids = Act.Framework.Regarding.To(about, "NoteOf");
                scope = e => ids.Contains(e.ID);
            }
            return new NoteList(this, Query(scope, sorts, filters));
        }
    }
}

namespace Act.Framework.Histories
{
    /// <summary>Reads histories by id for a session (reached by reflection).</summary>
    internal sealed class HistoryManagerDB
    {
        private readonly ActFramework _fwk;
        public HistoryManagerDB(ActFramework framework, Act.Data.CommandLoader loader, Guid userId, object attachmentProxy) { _fwk = framework; }
        public History GetData(Guid id) { return _fwk.Histories.ById(id); }
        public IData[] GetDataRange(Guid[] ids) { return _fwk.Histories.ByIds(ids).Cast<IData>().ToArray(); }
    }
}

namespace Act.Framework.Notes
{
    /// <summary>Reads notes by id for a session (reached by reflection).</summary>
    internal sealed class NoteManagerDB
    {
        private readonly ActFramework _fwk;
        public NoteManagerDB(ActFramework framework, Act.Data.CommandLoader loader, Guid userId, object attachmentProxy) { _fwk = framework; }
        public Note GetData(Guid id) { return _fwk.Notes.ById(id); }
        public IData[] GetDataRange(Guid[] ids) { return _fwk.Notes.ByIds(ids).Cast<IData>().ToArray(); }
    }
}

namespace Act.Framework.SupplementalFiles
{
    public partial class SupplementalFileManager
    {
        /// <summary>The folder attachments are read from (reached by reflection).</summary>
        internal string GetAttachmentProxy() { return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Workgroup.Path), "Attachments"); }
    }
}
