// Stand-in for the parts of Act! the designer plug-in calls: record types and field lists, field attributes,
// schema changes, roles and users, attachments, phone templates, more list and relation helpers, events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

namespace Act.Framework
{
    public enum RecordType
    {
        Contact, Company, Group, Opportunity, History, Note, Activity, User, CustomEntity, Product, OpportunityPerson,
        rtContact = Contact, rtCompany = Company, rtGroup = Group, rtProduct = Product, rtOpportunityPerson = OpportunityPerson,
        Contacts = Contact, Companies = Company, Groups = Group, Opportunities = Opportunity
    }

    public partial class ActFramework
    {
        public Act.Framework.Roles.RoleManager Roles { get { return new Act.Framework.Roles.RoleManager(); } }
        public SchemaMetaData SchemaMetaData { get { return new SchemaMetaData(); } }
        public TemplateManager Templates { get { return new TemplateManager(this); } }

        internal MutableEntityManager ManagerOf(RecordType type)
        {
            switch (type)
            {
                case RecordType.Contact: return Contacts;
                case RecordType.Company: return Companies;
                case RecordType.Group: return Groups;
                case RecordType.Opportunity: return Opportunities;
                case RecordType.History: return Histories;
                case RecordType.Note: return Notes;
                case RecordType.Activity: return Activities;
                case RecordType.User: return Users;
                default: return null;
            }
        }
    }

    /// <summary>The schema is the data file's DataSet, always current; Reload has nothing to read again.</summary>
    public partial class SchemaMetaData
    {
        public void Reload(bool force) { }
    }

    public partial class FieldManager
    {
        private int _suspended;

        public FieldDescriptorCollection GetFields(RecordType type)
        {
            MutableEntityManager m = _fwk.ManagerOf(type);
            return new FieldDescriptorCollection(m == null ? Enumerable.Empty<FieldDescriptor>() : m.AllDescriptors());
        }

        /// <summary>Removes a custom field's column from its table.</summary>
        public void Delete(FieldDescriptor descriptor)
        {
            if (!descriptor.IsCustomField || descriptor.Column == null) throw new InvalidOperationException("Only saved custom fields can be deleted.");
            descriptor.Column.Table.Columns.Remove(descriptor.Column);
            descriptor.Column = null;
            _fwk.Store.Save();
        }

        public void SuspendSchemaChangeNotification() { _suspended++; }
        public void ResumeSchemaChangeNotification() { if (_suspended > 0) _suspended--; }
    }

    /// <summary>Phone formats kept in the Template table.</summary>
    public partial class TemplateManager
    {
        private readonly ActFramework _fwk;
        internal TemplateManager(ActFramework fwk) { _fwk = fwk; }

        public void Save(Act.Framework.Database.PhoneTemplate template)
        {
            if (!_fwk.Store.HasTable("Template"))
            {
                _fwk.Store.AddColumn("Template", "NAME", "Name", typeof(string));
                _fwk.Store.AddColumn("Template", "RECORDTYPE", "Record Type", typeof(string));
            }
            DataTable t = _fwk.Store.Table("Template");
            DataRow r = t.NewRow();
            r["ID"] = Guid.NewGuid();
            r["NAME"] = template.Name;
            r["RECORDTYPE"] = template.RecordType.ToString();
            r["CREATEDATE"] = DateTime.Now;
            t.Rows.Add(r);
            _fwk.Store.Save();
        }
    }
}

namespace Act.Framework.Database
{
    public partial class PhoneTemplate
    {
        public PhoneTemplate(string name, RecordType recordType) { Name = name; RecordType = recordType; }
        public string Name { get; }
        public RecordType RecordType { get; }
    }

    public partial class FieldDescriptor
    {
        /// <summary>Whether the field may be left empty: the field's own setting, which screens check (its column takes
        /// empty values either way); set before the field is saved, it is kept until Fields.Save gives it its column.</summary>
        public bool AllowEmpty { get { return Column == null ? _allowEmpty : Column.ExtendedProperties["Required"] as string != "true"; } set { if (Column != null) Column.ExtendedProperties["Required"] = value ? "false" : "true"; else _allowEmpty = value; } }
        private bool _allowEmpty = true;
        public bool IsTracked { get { return ACTFieldType == FieldDataType.TrackedDateTime || ACTFieldType == FieldDataType.TrackedCharacter || (Column != null && Column.ExtendedProperties["Tracked"] as string == "true"); } set { if (Column != null) Column.ExtendedProperties["Tracked"] = value ? "true" : "false"; } }
        public bool IsRelatedEntityField { get { return Column != null && Column.ExtendedProperties["Related"] as string == "true"; } }

        public bool CanBindTo(Act.Framework.PickLists.PickListType type)
        {
            FieldDataType t = ACTFieldType;
            return type == Act.Framework.PickLists.PickListType.Character ? PropertyType == typeof(string) : t != FieldDataType.YesNo;
        }

        /// <summary>Size, precision and default of the column, as the attributes the parts read.</summary>
        private List<Attribute> ColumnAttributes()
        {
            var list = new List<Attribute>();
            if (Column != null)
            {
                // A text column with no limit (MaxLength -1) has no size to give.
                if (Column.DataType == typeof(string) && Column.MaxLength > 0) list.Add(new Act.Framework.MutableEntities.StringSizeAttribute(Column.MaxLength));
                if (Column.DataType == typeof(decimal)) list.Add(new Act.Framework.MutableEntities.DecimalPrecisionAttribute(
                    Column.ExtendedProperties["PrecisionLeft"] is string l ? int.Parse(l) : 16, Column.ExtendedProperties["PrecisionRight"] is string r ? int.Parse(r) : 2));
                if (!(Column.DefaultValue is DBNull)) list.Add(new Act.Framework.MutableEntities.DefaultFieldValueAttribute(Column.DefaultValue));
            }
            return list;
        }
    }
}

namespace Act.Framework.MutableEntities
{
    [AttributeUsage(AttributeTargets.All)]
    public partial class StringSizeAttribute : Attribute
    {
        public StringSizeAttribute(int size) { Size = size; }
        public int Size { get; }
    }

    [AttributeUsage(AttributeTargets.All)]
    public partial class DecimalPrecisionAttribute : Attribute
    {
        public DecimalPrecisionAttribute(int left, int right) { Left = left; Right = right; }
        public int Left { get; }
        public int Right { get; }
    }

    [AttributeUsage(AttributeTargets.All)]
    public partial class DefaultFieldValueAttribute : Attribute
    {
        public DefaultFieldValueAttribute(object value) { DefaultValue = value; }
        public object DefaultValue { get; }
    }

    public partial class MutableEntityList<T>
    {
        public FieldDescriptorCollection FieldDescriptorCollection { get { return FieldDescriptors; } }
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        private static readonly string[] Known = { "Administrator", "Manager", "Standard", "Restricted", "Browse" };

        /// <summary>The role's fixed id (its place among the known roles).</summary>
        public Guid RoleID
        {
            get
            {
                // The administrator and manager roles have the fixed ids the designer plug-in checks.
                if (Name == "Administrator") return new Guid("dcd9ff3a-117b-4585-932d-03cd56ef10de");
                if (Name == "Manager") return new Guid("bb4bfa48-a9dd-423b-8e8c-21675e7f5d53");
                int i = Array.IndexOf(Known, Name);
                return new Guid(i + 1, 0, 0, new byte[8]);
            }
        }

        public static bool operator ==(Role a, Role b) { return ReferenceEquals(a, b) || (!ReferenceEquals(a, null) && !ReferenceEquals(b, null) && a.Name == b.Name); }
        public static bool operator !=(Role a, Role b) { return !(a == b); }
        public override bool Equals(object obj) { return obj is Role r && r.Name == Name; }
        public override int GetHashCode() { return (Name ?? "").GetHashCode(); }
    }

    public partial class RoleManager
    {
        public Role Role_Administrator { get { return new Role("Administrator"); } }
        public Role Role_Manager { get { return new Role("Manager"); } }
        public Role Role_Standard { get { return new Role("Standard"); } }
        public Role Role_Restricted { get { return new Role("Restricted"); } }
        public Role Role_Browse { get { return new Role("Browse"); } }
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        /// <summary>Administrators and managers may delete records unless the permission is set for the user; setting it saves it.</summary>
        public bool AllowDelete
        {
            get { return Fields["ALLOWDELETE"] is bool b ? b : Role.Name == "Administrator" || Role.Name == "Manager"; }
            set { Fields["ALLOWDELETE"] = value; Update(); }
        }
    }

    public partial class UserManager
    {
        public User CreateUser(string name, string password, Act.Framework.Roles.Role role, Act.Framework.Contacts.Contact contact, Status status, bool a, bool b)
        {
            if (GetUser(name) != null) throw new ArgumentException("The user " + name + " already exists.");
            User u = Create();
            u.Fields["NAME"] = name;
            u.Fields["PASSWORD"] = password ?? "";
            u.Fields["ROLE"] = role.Name;
            u.Fields["STATUS"] = status.ToString();
            if (contact != null) u.Fields["CONTACTID"] = contact.ID;
            u.Update();
            return u;
        }
    }
}

namespace Act.Framework.SupplementalFiles
{
    public enum AttachmentMate { LocalFile, Shortcut, File = LocalFile }

    public partial class Attachment
    {
        public Attachment(string filePath) { FilePath = filePath; }
        public string FilePath { get; }
        public string DisplayName { get { return Path.GetFileName(FilePath); } }
    }

    public partial class SupplementalFileManager
    {
        /// <summary>Copies a local file into the workgroup's Attachments folder (a shortcut keeps the path).</summary>
        public Attachment CreateAttachment(AttachmentMate mate, string fileName, string displayName, bool overwrite)
        {
            if (mate == AttachmentMate.Shortcut) return new Attachment(fileName);
            string dir = Path.Combine(Path.GetDirectoryName(Workgroup.Path), "Attachments");
            Directory.CreateDirectory(dir);
            string target = Path.Combine(dir, string.IsNullOrEmpty(displayName) ? Path.GetFileName(fileName) : Path.GetFileName(displayName));
            File.Copy(fileName, target, overwrite);
            return new Attachment(target);
        }
    }
}

namespace Act.Framework.Synchronization
{
    public partial class SynchronizationManager
    {
        public bool IsSubscriberDB { get { return _fwk.ActDatabase.IsSubscriber; } }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class Process
    {
        public Stage this[int index] { get { return Stages[index]; } }
    }

    public partial class StageManager
    {
        public List<Process> ActiveProcesses { get { return Processes.Where(p => p.Status == ProcessStatus.Active).ToList(); } }
    }

    public partial class Opportunity
    {
        /// <summary>Adds and removes contacts of the opportunity by id.</summary>
        public void UpdateContacts(Guid[] add, Guid[] remove)
        {
            var f = Mgr.Framework;
            foreach (Guid id in remove ?? new Guid[0]) f.Store.Unlink("OpportunityContact", ID, id);
            foreach (Guid id in add ?? new Guid[0]) f.Store.Link("OpportunityContact", ID, id);
            f.Store.Save();
        }

        /// <summary>Replaces the opportunity's contacts.</summary>
        public void UpdateContacts(Act.Framework.Contacts.Contact[] contacts)
        {
            var f = Mgr.Framework;
            foreach (Guid old in f.Store.Linked("OpportunityContact", ID)) f.Store.Unlink("OpportunityContact", ID, old);
            foreach (var c in contacts) f.Store.Link("OpportunityContact", ID, c.ID);
            f.Store.Save();
        }
    }

    public partial class OpportunityManager
    {
        public delegate void AddOpportunityHandler(string opportunityName, Guid opportunityId);
        public event AddOpportunityHandler AddOpportunity;
        public event EventHandler OpportunityDeleted;

        internal void RaiseAdded(Opportunity o) { AddOpportunity?.Invoke(o.Name, o.ID); }

        /// <summary>A new open opportunity in the stage, closing on the date; saved by its Update.</summary>
        public Opportunity CreateOpportunity(string name, OpportunityStatus status, Stage stage, DateTime estimatedClose, bool isPrivate)
        {
            Opportunity o = CreateOpportunity();
            o.Fields["NAME"] = name;
            o.Status = status;
            if (stage != null) o.Stage = stage;
            o.EstimatedCloseDate = estimatedClose;
            return o;
        }
        internal void RaiseDeleted(Opportunity o) { OpportunityDeleted?.Invoke(o, EventArgs.Empty); }
    }
}

namespace Act.Framework.Contacts
{
    public partial class ContactManager
    {
        public ContactList GetContactAsContactList(Contact contact) { return new ContactList(this, contact == null ? new MutableEntity[0] : new MutableEntity[] { contact }); }
    }
}

namespace Act.Framework.Companies
{
    public partial class CompanyManager
    {
        public CompanyList GetCompanyAsCompanyList(Company company) { return new CompanyList(this, company == null ? new MutableEntity[0] : new MutableEntity[] { company }); }
    }
}

namespace Act.Framework.Groups
{
    public partial class GroupManager
    {
        public GroupList GetGroupAsGroupList(Group group) { return new GroupList(this, group == null ? new MutableEntity[0] : new MutableEntity[] { group }); }

        /// <summary>The groups the contact was added to.</summary>
        public GroupList GetGroupsByStaticContact(Act.Framework.Contacts.Contact contact, SortCriteria[] sorts)
        {
            return GetContactDynamicGroupMembership(contact, sorts);
        }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomSubEntity
    {
        private void ClearParents(MutableEntityManager kind)
        {
            var f = Mgr.Framework;
            var ids = new HashSet<Guid>(kind.ByIds(ParentIds).Select(e => e.ID));
            if (IsNew) { ParentIds.RemoveAll(ids.Contains); return; }
            foreach (Guid id in ids) f.Store.Unlink("SubEntityParent", ID, id);
            f.Store.Save();
        }

        public void ClearContacts() { ClearParents(Mgr.Framework.Contacts); }
        public void ClearCompanies() { ClearParents(Mgr.Framework.Companies); }
        public void ClearGroups() { ClearParents(Mgr.Framework.Groups); }
        public void ClearOpportunities() { ClearParents(Mgr.Framework.Opportunities); }

        public void SetRecordManager(Act.Framework.Users.User user) { Fields["RECORDMANAGER"] = user.Name; }
    }
}

namespace Act.Framework.Lookups
{
    public partial class CompanyLookup
    {
        private readonly Func<SortCriteria[], Act.Framework.Companies.CompanyList> _get;
        internal CompanyLookup(Func<SortCriteria[], Act.Framework.Companies.CompanyList> get) { _get = get; }
        public Act.Framework.Companies.CompanyList GetCompanies(SortCriteria[] sorts) { return _get(sorts); }
    }
}

namespace Act.Framework.Database
{
    public partial class FieldDescriptor
    {
        public new FieldAttributeCollection Attributes
        {
            get
            {
                var list = ColumnAttributes();
                if (Column != null)
                {
                    string pl = Column.ExtendedProperties["PickList"] as string;
                    if (pl != null)
                    {
                        Func<string, bool> flag = k => Column.ExtendedProperties[k] as string == "true";
                        list.Add(new PickListAttribute(new Act.Framework.PickLists.PickList(pl, new Act.Framework.PickLists.PickListItem[0], Act.Framework.PickLists.PickListType.Character),
                            flag("LimitToList"), flag("MultiSelect"), flag("TypeAhead"), flag("ShowDescription")));
                    }
                }
                return new FieldAttributeCollection(this, list.ToArray());
            }
        }
    }
}
