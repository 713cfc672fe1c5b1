// Stand-in for more of the Act! libraries, written from the calls of 014_TeldaFen (the Designer plug-in):
// pick-list field editors, activity templates, lookups by criteria, column security and the list interfaces.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;
using Act.Framework.PickLists;

namespace Act.Framework.Entities
{
    /// <summary>A list of records of any kind.</summary>
    public partial interface EntityList : IList
    {
        Entity GetEntity(int index);
    }
}

namespace Act.Framework.MutableEntities
{
    /// <summary>A list of records of any kind that can be edited.</summary>
    public partial interface MutableEntityList : Act.Framework.Entities.EntityList { }

    public partial class MutableEntityList<T> : MutableEntityList
    {
        public Act.Framework.Entities.Entity GetEntity(int index) { return this[index]; }
    }
}

namespace Act.Framework
{
    public partial class ActFramework
    {
        private Act.Framework.PickLists.PickListManager _pickLists;
        public Act.Framework.PickLists.PickListManager PickLists { get { return _pickLists ?? (_pickLists = new Act.Framework.PickLists.PickListManager()); } }
        private Act.Framework.Lookups.LookupManager _lookups;
        public Act.Framework.Lookups.LookupManager Lookups { get { return _lookups ?? (_lookups = new Act.Framework.Lookups.LookupManager(this)); } }
    }

    public enum RecordType { Contact = 0, Company = 1, Group = 2, Opportunity = 3 }
}

namespace Act.Framework.Database
{
    public partial class PickListAttribute
    {
        public static readonly PickListAttribute None = new PickListAttribute(null, false, false, false, false);

        public PickListAttribute(Act.Framework.PickLists.PickList pickList, bool isLimitToList, bool isMultiSelect, bool isTypeAhead, bool showDescription)
        {
            PickList = pickList;
            IsLimitToList = isLimitToList;
            IsMultiSelect = isMultiSelect;
            IsTypeAhead = isTypeAhead;
            ShowDescription = showDescription;
        }

        public Act.Framework.PickLists.PickList PickList { get; }
        public bool IsLimitToList { get; }
        public bool IsMultiSelect { get; }
        public bool IsTypeAhead { get; }
        public bool ShowDescription { get; }
        public bool IsBound { get { return PickList != null; } }
        public Guid PickListID { get { return PickList == null ? Guid.Empty : PickList.ID; } }
    }
}

namespace Act.Framework.MetaData
{
    /// <summary>Column security of one field: how the current user may read and write it.</summary>
    public partial class Column
    {
        public enum AccessTypeNum { FullAccess = 0, ReadOnly = 1, ReadOnly2 = 2, ReadOnlyUnlessAdmin = 3, Hidden = 4, NotReadableOrWriteable = 5, DoNotSetValue = 6 }

        public AccessTypeNum AccessType { get; set; }
        public bool AllowEmpty { get; set; } = true;
    }
}

namespace Act.Framework.PickLists
{
    public enum PickListType { List, Number, Decimal, Date }

    public partial class PickListItem
    {
        public PickListItem(string value) : this(value, "") { }
        public PickListItem(string value, string description) { Value = value; Description = description; }
        public string Value { get; set; }
        public string Description { get; set; }
        public override string ToString() { return Value; }
    }

    /// <summary>A named list of values offered for a field.</summary>
    public partial class PickList
    {
        public PickList(string name) { Name = name; ID = Guid.NewGuid(); }
        public Guid ID { get; }
        public string Name { get; set; }
        public List<PickListItem> Items { get; } = new List<PickListItem>();
        public override string ToString() { return Name; }
    }

    /// <summary>The pick lists of the open database, kept in memory.</summary>
    public partial class PickListManager
    {
        private readonly List<PickList> _lists = new List<PickList>();

        public PickList[] GetPickLists() { return _lists.ToArray(); }

        public PickList GetPickList(string name)
        {
            return _lists.FirstOrDefault(l => string.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        public PickList GetPickList(Guid id) { return _lists.FirstOrDefault(l => l.ID == id); }

        public PickList GetPickList(FieldDescriptor field) { return field == null ? null : GetPickList(field.PickListName); }

        public PickList CreatePickList(PickListType type, string name) { return CreatePickList(name); }

        public void UpdatePickList(PickList list) { if (!_lists.Contains(list)) _lists.Add(list); }

        public PickList CreatePickList(string name)
        {
            var l = new PickList(name);
            _lists.Add(l);
            return l;
        }
    }

}

namespace Act.Shared.Windows.Forms
{
    /// <summary>An editor that binds a field's value to a control.</summary>
    public partial interface IPropertyEditorBinder
    {
        string BinderKey { get; }
        Control Editor { get; }
    }

    public partial class ActCheckBox : CheckBox { }

    public partial class GenericComboBox : ComboBox { }
}

namespace Act.UI.PickList
{
    using Act.Framework.PickLists;
    using Act.Shared.Windows.Forms;

    /// <summary>A control that edits one field of one record.</summary>
    public partial interface MutableEntityFieldEditor
    {
        MutableEntityFieldDescriptor MutableEntityFieldDescriptor { get; }
    }

    /// <summary>A pick-list editor: the drop-down list of a field's pick list.</summary>
    public partial class PickListEditor : ComboBox, IPropertyEditorBinder
    {
        private Act.Framework.PickLists.PickList _pickList;

        public PickListEditor() : this(FieldDataType.Character) { }

        public PickListEditor(FieldDataType dataType)
        {
            DataType = dataType;
        }

        public FieldDataType DataType { get; }

        public virtual string BinderKey { get { return DataType.ToString(); } }

        Control IPropertyEditorBinder.Editor { get { return this; } }

        public Act.Framework.PickLists.PickList PickList
        {
            get { return _pickList; }
            set { _pickList = value; GetPickList(); }
        }

        /// <summary>Refills the drop-down from the pick list's items.</summary>
        private void GetPickList()
        {
            Items.Clear();
            if (_pickList == null) return;
            foreach (PickListItem item in _pickList.Items) Items.Add(item);
        }
    }

    /// <summary>A field's value in a text box, with the field's editor (a pick list) beside it.</summary>
    public partial class BasePickListControl : UserControl, MutableEntityFieldEditor
    {
        private readonly TextBox _textBox = new TextBox();
        private MutableEntity _entity;
        private MutableEntityFieldDescriptor _descriptor;
        protected Hashtable binders = new Hashtable();

        public BasePickListControl()
        {
            _textBox.Dock = DockStyle.Fill;
            Controls.Add(_textBox);
            Height = _textBox.Height;
            _textBox.Leave += (s, e) => WriteValue();
        }

        public TextBox TextBox { get { return _textBox; } }
        public TextBoxBase TextBoxBase { get { return _textBox; } }
        public Control Editor { get; set; }
        public bool DisplayHyperlink { get; set; }
        public bool DownArrowDoesDropDown { get; set; }
        public bool ForceWriteable { get; set; }
        public bool HookupCurrencyManagerEvents { get; set; }
        public Keys[] InputKeys { get; set; }
        public BorderStyle BorderStyle { get { return _textBox.BorderStyle; } set { _textBox.BorderStyle = value; } }
        public HorizontalAlignment TextAlign { get { return _textBox.TextAlign; } set { _textBox.TextAlign = value; } }
        public bool Multiline { get { return _textBox.Multiline; } set { _textBox.Multiline = value; } }

        public override string Text { get { return _textBox.Text; } set { _textBox.Text = value; } }

        public MutableEntityFieldDescriptor MutableEntityFieldDescriptor { get { return _descriptor; } }

        public MutableEntityFieldDescriptor FieldDescriptor
        {
            get { return _descriptor; }
            set { _descriptor = value; ShowValue(); }
        }

        /// <summary>The record shown when no currency manager gives one.</summary>
        public MutableEntity MutableEntity
        {
            get { return _entity; }
            set { _entity = value; ShowValue(); }
        }

        protected virtual CurrencyManager CurrencyManager { get { return null; } }

        private MutableEntity Current
        {
            get
            {
                CurrencyManager cm = CurrencyManager;
                if (cm != null && cm.Position >= 0 && cm.Count > 0) return cm.Current as MutableEntity;
                return _entity;
            }
        }

        private void ShowValue()
        {
            MutableEntity e = Current;
            if (e == null || _descriptor == null) return;
            _textBox.Text = Convert.ToString(_descriptor.GetValue(e));
        }

        private void WriteValue()
        {
            MutableEntity e = Current;
            if (e == null || _descriptor == null || _descriptor.IsReadOnly) return;
            if (Convert.ToString(_descriptor.GetValue(e)) != _textBox.Text) _descriptor.SetValue(e, _textBox.Text);
        }

        public void AddBinder(IPropertyEditorBinder binder) { binders[binder.BinderKey] = binder; }

        public virtual IPropertyEditorBinder GetBinder(string field) { return binders[field] as IPropertyEditorBinder; }
    }

    public partial class NuPicklistControl : BasePickListControl { }

    public partial class OpportunityPickListControl : BasePickListControl { }
}

namespace Act.Framework.Activities
{
    /// <summary>An activity as scripts and events see it.</summary>
    public partial interface IActivity
    {
        Guid ActivityId { get; }
        string Regarding { get; set; }
        DateTime StartTime { get; set; }
        DateTime EndTime { get; set; }
    }

    public partial class Activity : IActivity
    {
        public Guid ActivityId { get { return ID; } }
    }

    /// <summary>A new activity being filled in before it is scheduled.</summary>
    public partial class ActivityTemplate : Activity { }
}

namespace Act.Framework.Lookups
{
    using Act.Framework.Contacts;
    using Act.Framework.Companies;
    using Act.Framework.Groups;
    using Act.Framework.Opportunities;
    using Act.Shared.Collections;

    /// <summary>How a criterion joins the next one; the last criterion has None.</summary>
    public enum LogicalOperator { None = 0, And = 1, Or = 2 }

    /// <summary>Comparisons: EqualTo compares with the value; SpecialValue compares with a ValueEnum.</summary>
    public enum OperatorEnum { Contains = 0, StartsWith = 1, EndsWith = 2, EqualTo = 3, NotEqualTo = 4, SpecialValue = 101 }

    public enum ValueEnum { Empty = 100, NotEmpty = 101 }

    /// <summary>The field a criterion looks at.</summary>
    public partial class CriteriaColumn
    {
        internal CriteriaColumn(FieldDescriptor field) { Field = field; }
        public FieldDescriptor Field { get; }
        public string Name { get { return Field.DisplayName; } }
    }

    /// <summary>One condition of a lookup.</summary>
    public partial class Criteria
    {
        public Criteria(LogicalOperator logicalOperator, int leftParens, int rightParens, CriteriaColumn column, OperatorEnum op, object value)
        {
            LogicalOperator = logicalOperator;
            Column = column;
            Operator = op;
            Value = value;
        }

        public LogicalOperator LogicalOperator { get; set; }
        public CriteriaColumn Column { get; }
        public OperatorEnum Operator { get; }
        public object Value { get; }

        internal bool Matches(MutableEntity e)
        {
            string v = Convert.ToString(Column.Field.GetValue(e)) ?? "";
            string c = Value is ValueEnum ? "" : Convert.ToString(Value) ?? "";
            switch (Operator)
            {
                case OperatorEnum.SpecialValue:
                    bool empty = v.Length == 0;
                    return (Value is ValueEnum ve && ve == ValueEnum.NotEmpty) ? !empty : empty;
                case OperatorEnum.Contains: return v.IndexOf(c, StringComparison.OrdinalIgnoreCase) >= 0;
                case OperatorEnum.StartsWith: return v.StartsWith(c, StringComparison.OrdinalIgnoreCase);
                case OperatorEnum.EndsWith: return v.EndsWith(c, StringComparison.OrdinalIgnoreCase);
                case OperatorEnum.NotEqualTo: return !string.Equals(v, c, StringComparison.OrdinalIgnoreCase);
                default: return string.Equals(v, c, StringComparison.OrdinalIgnoreCase);
            }
        }

        /// <summary>Evaluates the criteria left to right, each joined to the next by its operator.</summary>
        internal static bool MatchesAll(Criteria[] criteria, MutableEntity e)
        {
            if (criteria == null || criteria.Length == 0) return true;
            bool result = criteria[0].Matches(e);
            for (int i = 1; i < criteria.Length; i++)
            {
                bool m = criteria[i].Matches(e);
                result = criteria[i - 1].LogicalOperator == LogicalOperator.Or ? result || m : result && m;
            }
            return result;
        }
    }

    /// <summary>The records a lookup found.</summary>
    public partial class Lookup
    {
        private readonly ActFramework _fwk;
        private readonly Criteria[] _criteria;
        private readonly IEnumerable<Guid> _ids;

        internal Lookup(ActFramework fwk, Criteria[] criteria, IEnumerable<Guid> ids)
        {
            _fwk = fwk;
            _criteria = criteria;
            _ids = ids;
        }

        private Guid[] Ids<T>(MutableEntityManager manager, Func<SortCriteria[], IList> all) where T : MutableEntity
        {
            if (_ids != null) return _ids.ToArray();
            return all(null).Cast<MutableEntity>().Where(e => Criteria.MatchesAll(_criteria, e)).Select(e => e.ID).ToArray();
        }

        public ContactList GetContacts(SortCriteria[] sorts)
        {
            return _fwk.Contacts.GetContactsByID(sorts, Ids<Contact>(_fwk.Contacts, s => _fwk.Contacts.GetContacts(s)));
        }

        public CompanyList GetCompanies(SortCriteria[] sorts)
        {
            return _fwk.Companies.GetCompaniesByID(sorts, Ids<Company>(_fwk.Companies, s => _fwk.Companies.GetCompanies(s)));
        }

        public GroupList GetGroups(SortCriteria[] sorts)
        {
            return _fwk.Groups.GetGroupsByID(sorts, Ids<Group>(_fwk.Groups, s => _fwk.Groups.GetGroups(s)));
        }

        public OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            return _fwk.Opportunities.GetOpportunitiesByID(sorts, Ids<Opportunity>(_fwk.Opportunities, s => _fwk.Opportunities.GetOpportunities(s)));
        }
    }

    /// <summary>Finds records by criteria.</summary>
    public partial class LookupManager
    {
        private readonly ActFramework _fwk;
        internal LookupManager(ActFramework fwk) { _fwk = fwk; }

        public CriteriaColumn GetCriteriaColumn(FieldDescriptor field) { return new CriteriaColumn(field); }

        public Lookup LookupContactsReplace(Criteria[] criteria, bool includePrivate, bool includeUsers) { return new Lookup(_fwk, criteria, null); }
        public Lookup LookupCompaniesReplace(Criteria[] criteria) { return new Lookup(_fwk, criteria, null); }
        public Lookup LookupGroupsReplace(Criteria[] criteria) { return new Lookup(_fwk, criteria, null); }
        public Lookup LookupOpportunitiesReplace(Criteria[] criteria) { return new Lookup(_fwk, criteria, null); }

        /// <summary>A lookup of exactly the given contacts.</summary>
        public Lookup LookupContacts(ContactList contacts) { return new Lookup(_fwk, null, contacts.Cast<Contact>().Select(c => c.ID)); }
    }
}

namespace Act.Framework.Database
{
    /// <summary>The attributes of a field that can be set and saved.</summary>
    public enum FieldProperty { PickList, Picklist = PickList, DefaultValue, Length, Precision }

    public partial class DefaultValueAttribute : Attribute
    {
        public DefaultValueAttribute(object value) { Value = value; }
        public object Value { get; }
    }

    public partial class DecimalPrecisionAttribute : Attribute
    {
        public DecimalPrecisionAttribute(int left, int right) { Left = left; Right = right; }
        public int Left { get; }
        public int Right { get; }
        public int Precision { get { return Left + Right; } }
        public int Scale { get { return Right; } }
    }

    public partial class LengthAttribute : Attribute
    {
        public LengthAttribute(int length) { Length = length; }
        public int Length { get; }
    }

    /// <summary>A field's settable attributes, by kind; also readable by attribute type.</summary>
    public partial class FieldAttributeCollection
    {
        private readonly Dictionary<FieldProperty, object> _values = new Dictionary<FieldProperty, object>();

        public object this[FieldProperty property]
        {
            get { object v; return _values.TryGetValue(property, out v) ? v : null; }
            set { _values[property] = value; }
        }

        /// <summary>The attribute of the given type; the field's length and precision answer as the
        /// record model's own attribute types.</summary>
        public Attribute this[Type type]
        {
            get
            {
                if (type == typeof(Act.Framework.MutableEntities.StringSizeAttribute) && this[FieldProperty.Length] is LengthAttribute l)
                    return new Act.Framework.MutableEntities.StringSizeAttribute(l.Length);
                if (type == typeof(Act.Framework.MutableEntities.DefaultFieldValueAttribute) && this[FieldProperty.DefaultValue] is DefaultValueAttribute d)
                    return new Act.Framework.MutableEntities.DefaultFieldValueAttribute(d.Value);
                if (type == typeof(Act.Framework.MutableEntities.DecimalPrecisionAttribute) && this[FieldProperty.Precision] is DecimalPrecisionAttribute p)
                    return new Act.Framework.MutableEntities.DecimalPrecisionAttribute(p.Left, p.Right);
                foreach (object v in _values.Values) if (v != null && type.IsInstanceOfType(v)) return (Attribute)v;
                return null;
            }
        }
    }

    public partial class FieldDescriptor
    {
        private FieldAttributeCollection _attributes;

        public new FieldAttributeCollection Attributes { get { return _attributes ?? (_attributes = new FieldAttributeCollection()); } }

        public bool AllowEmpty { get; set; } = true;
        public bool IsTracked { get; set; }
        public bool IsCustom { get { return IsCustomField; } }

        /// <summary>The record type the field security page works on (set by reflection).</summary>
        private int recordType = -1;

        /// <summary>A new field of a built-in record type, held apart until Fields.Save adds it.</summary>
        public FieldDescriptor(string fieldName, string fieldAlias, RecordType recordType, FieldDataType type)
            : base(recordType + "." + fieldName, null)
        {
            _newColumn = fieldName;
            _newAlias = fieldAlias;
            _newTable = recordType.ToString();
            _newType = type;
            _newDisplay = fieldName;
        }

        /// <summary>Whether a pick list (or number format) of the given kind fits the field's type.</summary>
        public bool CanBindTo(PickListType type)
        {
            switch (type)
            {
                case PickListType.Number: return ACTFieldType == FieldDataType.Number || ACTFieldType == FieldDataType.Long || ACTFieldType == FieldDataType.Integer;
                case PickListType.Decimal: return ACTFieldType == FieldDataType.Decimal || ACTFieldType == FieldDataType.Currency || ACTFieldType == FieldDataType.Money || ACTFieldType == FieldDataType.Double;
                case PickListType.Date: return ACTFieldType == FieldDataType.Date || ACTFieldType == FieldDataType.DateTime;
                default: return PropertyType == typeof(string);
            }
        }
    }

}

namespace Act.Framework.MutableEntities
{
    public enum FieldNameType { Display, DisplayName = Display, Real, Alias }

    public partial class StringSizeAttribute : Attribute
    {
        public StringSizeAttribute(int size) { Size = size; }
        public int Size { get; }
    }

    public partial class DefaultFieldValueAttribute : Attribute
    {
        public DefaultFieldValueAttribute(object value) { DefaultValue = value; }
        public object DefaultValue { get; }
    }

    public partial class DecimalPrecisionAttribute : Act.Framework.Database.DecimalPrecisionAttribute
    {
        public DecimalPrecisionAttribute(int left, int right) : base(left, right) { }
    }

    public abstract partial class MutableEntity
    {
        public void Cancel() { CancelUpdate(); }

        /// <summary>The value of a field named by its display name, real (column) name or alias.</summary>
        public object ContactFields(string name, FieldNameType type) { return Fields[name]; }
    }
}

namespace Act.Framework.CustomEntities
{
    using Act.Framework.Users;

    public partial class CustomSubEntity
    {
        public Guid RecordManagerID { get { return Fields["RECORDMANAGER"] is Guid g ? g : Guid.Empty; } }

        public Act.Framework.Contacts.ContactList GetContacts() { return GetContacts(null); }
        public Act.Framework.Companies.CompanyList GetCompanies() { return GetCompanies(null); }
        public Act.Framework.Groups.GroupList GetGroups() { return GetGroups(null); }
        public Act.Framework.Opportunities.OpportunityList GetOpportunities() { return GetOpportunities(null); }

        public void SetRecordManager(User user) { Fields["RECORDMANAGER"] = user == null ? (object)null : user.Name; }

        private void ClearParents<T>(Func<Guid, bool> isOfKind)
        {
            foreach (Guid id in ParentIds.ToList())
                if (isOfKind(id))
                {
                    if (IsNew) ParentIds.Remove(id);
                    else Manager.Framework.Store.Unlink("SubEntityParent", ID, id);
                }
            if (!IsNew) Manager.Framework.Store.Save();
        }

        public void ClearContacts() { ClearParents<object>(id => Manager.Framework.Contacts.ById(id) != null); }
        public void ClearCompanies() { ClearParents<object>(id => Manager.Framework.Companies.ById(id) != null); }
        public void ClearGroups() { ClearParents<object>(id => Manager.Framework.Groups.ById(id) != null); }
        public void ClearOpportunities() { ClearParents<object>(id => Manager.Framework.Opportunities.ById(id) != null); }
    }

    public partial class CustomEntityManager
    {
        /// <summary>The custom sub-entity tables (every custom table of the stand-in is one).</summary>
        public CustomEntityDescriptor[] GetCustomSubEntities() { return GetCustomEntityDescriptors(); }
    }

    public partial class CustomSubEntityManager<T>
    {
        public void DeleteCustomEntity(T entity) { entity.Delete(); }
    }
}

namespace Act.Framework.Users
{
    public partial class User
    {
        public string UserLogOn { get { return Name; } }
        public string DisplayName { get { return Name; } }
        public bool AllowDelete { get { return true; } }
    }

    public partial class UserManager
    {
        public User[] Users() { return GetAllUsers(); }

        public User GetUser(Guid id) { return ById(id); }

        public User CreateUser(string name, string password, Act.Framework.Roles.Role role, Act.Framework.Contacts.Contact contact, Status status, bool a, bool b)
        {
            User u = Create();
            u.Fields["NAME"] = name;
            u.Fields["ROLE"] = role == null ? null : role.Name;
            u.Fields["STATUS"] = status.ToString();
            if (contact != null) u.Fields["CONTACTID"] = contact.ID;
            u.Update();
            return u;
        }
    }
}

namespace Act.Framework.Roles
{
    public partial class Role
    {
        public Guid RoleID { get { return Guid.Empty; } }
        public bool CanI(string feature) { return Name != "Browse" && Name != "Restricted"; }
        public bool CanI(Act.Framework.Users.User user, string feature) { return CanI(feature); }
        public override bool Equals(object obj) { return obj is Role r && r.Name == Name; }
        public override int GetHashCode() { return (Name ?? "").GetHashCode(); }
        public static bool operator ==(Role a, Role b) { return Equals(a, b); }
        public static bool operator !=(Role a, Role b) { return !Equals(a, b); }
    }

    public partial class RoleManager
    {
        public Role Role_Browse { get; } = new Role("Browse");
        public Role Role_Restricted { get; } = new Role("Restricted");
        public Role Role_Standard { get; } = new Role("Standard");
        public Role Role_Administrator { get; } = new Role("Administrator");
    }
}

namespace Act.Framework.Features
{
    public partial class FeatureManager
    {
        public const string Contact_CreateEdit = "Contact_CreateEdit";
    }
}

namespace Act.Framework.Histories
{
    public partial class HistoryType
    {
        public HistoryType(string name) { Name = name; }
        public string Name { get; }
        public Guid HistoryTypeGuid { get { return Guid.Empty; } }
        public override string ToString() { return Name; }
    }

    public partial class History
    {
        public HistoryType HistoryType { get { return new HistoryType(Convert.ToString(Fields["TYPE"])); } set { Fields["TYPE"] = value == null ? null : value.Name; } }
        public DateTime EndTime { get { return Fields["EndTime"] is DateTime d ? d : StartTime; } set { Fields["EndTime"] = value; } }
        public Guid ManageUserID { get; set; }
        public Guid CreateUserID { get; set; }
        public Act.Framework.SupplementalFiles.Attachment Attachment { get; set; }

        private void About(System.Collections.IEnumerable records)
        {
            if (records == null) return;
            foreach (MutableEntity e in records) NewRegarding.Add(e.ID);
        }

        public Act.Framework.Contacts.ContactList ContactList { set { About(value); } }
        public Act.Framework.Companies.CompanyList CompanyList { set { About(value); } }
        public Act.Framework.Groups.GroupList GroupList { set { About(value); } }
        public Act.Framework.Opportunities.OpportunityList OpportunityList { set { About(value); } }
    }

    public partial class HistoryManager
    {
        private static readonly string[] TypeNames = { "Data Moved", "Letter Sent", "Call Completed", "Meeting Held", "To-do Done", "E-mail Sent", "Note" };

        public event EventHandler HistoryDeleted;

        public HistoryType[] GetHistoryTypes(bool includeSystem, bool includeHidden) { return GetHistoryTypes(); }

        public HistoryType[] GetHistoryTypes() { return TypeNames.Select(n => new HistoryType(n)).ToArray(); }

        public HistoryType GetHistoryType(string name) { return GetHistoryTypes().FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase)); }

        public History CreateHistory() { return Create(); }

        public History CreateHistory(MutableEntity about, Guid activityId, HistoryType type, bool isPrivate, DateTime start, DateTime end, string regarding, string details)
        {
            History h = CreateHistory(about, regarding, details);
            h.HistoryType = type;
            h.StartTime = start;
            h.EndTime = end;
            return h;
        }

        public HistoryList GetHistories(SortCriteria[] sorts, MutableEntity about) { return GetHistories(sorts, about, null, true); }

        public void DeleteHistory(History h)
        {
            h.Delete();
            HistoryDeleted?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace Act.Framework.Activities
{
    public enum StandardActivityType { Call, Meeting, ToDo }
    public enum FirstInstanceRestriction { None, NoRestriction = None, Unscheduled, All }

    /// <summary>Which field of an activity a descriptor is.</summary>
    public enum ActivityField { }

    public partial class ActivityFieldDescriptor
    {
        public ActivityField Field { get { return (ActivityField)(Column == null ? -1 : Column.Ordinal); } }
    }

    public partial class ActivityComparisonFilterCriteria : Act.Framework.ComparisonFilterCriteria, IActivityFilterCriteria
    {
        public ActivityComparisonFilterCriteria(FieldDescriptor field, Operation op, object value) : base(field, op, value) { }
    }

    public partial class ActivityType
    {
        public ActivityType(string name) { Name = name; }
        public string Name { get; }
        public override string ToString() { return Name; }
    }

    public partial class Activity
    {
        public bool IsCleared { get { return Fields["CLEARED"] is bool b && b; } set { Fields["CLEARED"] = value; } }
        public string Details { get { return Convert.ToString(Fields["Details"]); } set { Fields["Details"] = value; } }
        public ActivityType ActivityType { get { return new ActivityType(Convert.ToString(Fields["TYPE"])); } set { Fields["TYPE"] = value == null ? null : value.Name; } }

        /// <summary>The contacts the activity is scheduled with; written when the activity is updated.</summary>
        public List<Act.Framework.Contacts.Contact> ActivityContacts { get; } = new List<Act.Framework.Contacts.Contact>();

        internal override void OnUpdated(bool isNew, Dictionary<string, object> changedFrom)
        {
            foreach (var c in ActivityContacts) Manager.Framework.Store.Link("ActivityWith", ID, c.ID);
            ActivityContacts.Clear();
        }
    }

    public partial class ActivityList
    {
        public FieldDescriptorCollection FieldDescriptorCollection { get { return FieldDescriptors; } }
    }

    public partial class ActivitySortCriteria : Act.Shared.Collections.SortCriteria
    {
        public ActivitySortCriteria(FieldDescriptor field, ListSortDirection direction) : base(field, direction) { }
    }

    public partial interface IActivityFilterCriteria { }

    public partial class ActivityManager
    {
        private static readonly string[] TypeNames = { "Call", "Meeting", "To-do" };

        public delegate void ActivityEventHandler(IActivity activity);
        public event ActivityEventHandler CreateActivityComplete;
        public event ActivityEventHandler ActivityCleared;

        public ActivityType[] GetActivityTypes(bool includeHidden) { return GetActivityTypes(); }

        public ActivityType[] GetActivityTypes() { return TypeNames.Select(n => new ActivityType(n)).ToArray(); }

        public Act.Framework.ComponentModel.DBFieldDescriptor GetFieldDescriptor(string name, int unused = 0) { return (Act.Framework.ComponentModel.DBFieldDescriptor)FindDescriptor(name); }

        private ActivityTemplate NewTemplate(ActivityType type, DateTime start, DateTime end)
        {
            var t = (ActivityTemplate)Create();
            t.ActivityType = type;
            t.StartTime = start;
            t.EndTime = end;
            return t;
        }

        public ActivityTemplate CreateActivity(ActivityType type, DateTime start, DateTime end, Guid userId) { return NewTemplate(type, start, end); }

        public ActivityTemplate CreateActivity(StandardActivityType type)
        {
            return NewTemplate(new ActivityType(TypeNames[(int)type]), DateTime.Now, DateTime.Now.AddHours(1));
        }

        public ActivityList GetActivityInstancesByActivityId(Guid id) { return GetActivitiesByID(null, new[] { id }); }
        public ActivityList GetActivityInstancesByActivityId(Guid[] ids) { return GetActivitiesByID(null, ids); }

        public ActivityList GetTaskListItems(ActivitySortCriteria sort, IActivityFilterCriteria[] filters, DateTime from, DateTime to, FirstInstanceRestriction restriction, bool includePrivate)
        {
            return new ActivityList(this, Query(e => { var a = (Activity)e; return !a.IsCleared && a.StartTime >= from && a.StartTime <= to; }, new Act.Shared.Collections.SortCriteria[] { sort }, null));
        }

        public ActivityList GetActivitiesForContact(Act.Framework.Contacts.Contact contact, FirstInstanceRestriction restriction)
        {
            var ids = new HashSet<Guid>(Framework.Store.LinkedTo("ActivityWith", contact.ID));
            return new ActivityList(this, Query(e => ids.Contains(e.ID), null, null));
        }

        public ActivityList GetTaskListItems(ActivitySortCriteria sort, IActivityFilterCriteria[] filters, FirstInstanceRestriction restriction)
        {
            return new ActivityList(this, Query(e => !((Activity)e).IsCleared, new Act.Shared.Collections.SortCriteria[] { sort }, null));
        }

        internal void RaiseCreated(IActivity a) { CreateActivityComplete?.Invoke(a); }
        internal void RaiseCleared(IActivity a) { ActivityCleared?.Invoke(a); }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class Opportunity
    {
        public Act.Framework.Companies.CompanyList GetCompanies(SortCriteria[] sorts) { var f = Manager.Framework; return new Act.Framework.Companies.CompanyList(f.Companies, SortCriteria.Sort(f.Companies.ByIds(f.Store.Linked("OpportunityOf", ID)), sorts)); }
        public Act.Framework.Groups.GroupList GetGroups(SortCriteria[] sorts) { var f = Manager.Framework; return new Act.Framework.Groups.GroupList(f.Groups, SortCriteria.Sort(f.Groups.ByIds(f.Store.Linked("OpportunityOf", ID)), sorts)); }

        public void UpdateContacts(Guid[] contactIds)
        {
            AddContacts(Manager.Framework.Contacts.GetContactsByID(null, contactIds));
        }

        public void UpdateContacts(Act.Framework.Contacts.Contact[] contacts)
        {
            var list = new Act.Framework.Contacts.ContactList();
            foreach (var c in contacts) list.Add(c);
            AddContacts(list);
        }
    }

    public partial class OpportunityManager
    {
        public delegate void OpportunityEventHandler(string opportunityName, Guid opportunityID);
        public event OpportunityEventHandler AddOpportunity;
        public event EventHandler OpportunityDeleted;

        public OpportunityList GetOpportunities(Guid[] ids, IFilterCriteria[] filters) { return GetOpportunitiesByID(null, ids); }
        public OpportunityList GetOpportunities(Guid[] ids, bool includePrivate = true) { return GetOpportunitiesByID(null, ids); }

        public Opportunity CreateOpportunity(string name, OpportunityStatus status, Stage stage, DateTime estimatedClose)
        {
            Opportunity o = Create();
            o.Fields["NAME"] = name;
            o.Fields["STATUS"] = (int)status;
            if (stage != null) o.Fields["STAGEID"] = stage.ID;
            return o;
        }
    }

    public partial class StageManager
    {
        public List<List<Stage>> ActiveProcesses
        {
            get { return Processes.Where(p => p.Status == ProcessStatus.Active).Select(p => p.Stages.ToList()).ToList(); }
        }
    }
}

namespace Act.Framework.Contacts
{
    public partial interface IContactSource { }

    public partial class Contact
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts, IFilterCriteria[] filters)
        {
            var f = Manager.Framework;
            var ids = new HashSet<Guid>(f.Store.LinkedTo("OpportunityOf", ID));
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => ids.Contains(e.ID), sorts, filters));
        }
    }

    public partial class ContactManager
    {
        public ContactList GetContactAsContactList(Contact c) { var l = new ContactList(); if (c != null) l.Add(c); return l; }
    }
}

namespace Act.Framework.Companies
{
    public partial class Company
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            var f = Manager.Framework;
            var ids = new HashSet<Guid>(f.Store.LinkedTo("OpportunityOf", ID));
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => ids.Contains(e.ID), sorts, null));
        }
    }

    public partial class CompanyManager
    {
        public CompanyList GetCompaniesByID(SortCriteria[] sorts, Guid id) { return GetCompaniesByID(sorts, new[] { id }); }

        public CompanyList GetCompanyAsCompanyList(Company c) { var l = new CompanyList(); if (c != null) l.Add(c); return l; }
    }
}

namespace Act.Framework.Groups
{
    public partial class Group
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            var f = Manager.Framework;
            var ids = new HashSet<Guid>(f.Store.LinkedTo("OpportunityOf", ID));
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => ids.Contains(e.ID), sorts, null));
        }
    }

    public partial class GroupManager
    {
        public GroupList GetGroupAsGroupList(Group g) { var l = new GroupList(); if (g != null) l.Add(g); return l; }

        public GroupList GetGroupsByStaticContact(Act.Framework.Contacts.Contact contact, SortCriteria[] sorts)
        {
            return new GroupList(this, Query(e => ((Group)e).GetContacts(null).Cast<MutableEntity>().Any(c => c.ID == contact.ID), sorts, null));
        }
    }
}

namespace Act.Framework.SupplementalFiles
{
    public enum AttachmentMate { LocalFile, Shortcut }

    public partial class Attachment
    {
        public string FileName { get; set; }
        public string DisplayName { get; set; }
    }

    public partial class SupplementalFileManager
    {
        public Attachment CreateAttachment(AttachmentMate mate, string path, string displayName, bool copy)
        {
            return new Attachment { FileName = path, DisplayName = displayName };
        }
    }
}

namespace Act.Framework
{
    public partial class FieldManager
    {
        public void RefreshSchema() { RefreshSchema(false); }
        public void SuspendSchemaChangeNotification() { }
        public void ResumeSchemaChangeNotification() { }

        /// <summary>Removes the field's column from its table.</summary>
        public void Delete(Act.Framework.Database.FieldDescriptor descriptor)
        {
            if (descriptor == null || !descriptor.IsSaved) return;
            descriptor.Column.Table.Columns.Remove(descriptor.Column);
            descriptor.Column = null;
            _fwk.Store.Save();
        }

        /// <summary>The fields of a built-in record type.</summary>
        public Act.Framework.Database.FieldDescriptorCollection GetFields(RecordType type)
        {
            Act.Framework.MutableEntities.MutableEntityManager m = type == RecordType.Contact ? (Act.Framework.MutableEntities.MutableEntityManager)_fwk.Contacts
                : type == RecordType.Company ? (Act.Framework.MutableEntities.MutableEntityManager)_fwk.Companies
                : type == RecordType.Group ? (Act.Framework.MutableEntities.MutableEntityManager)_fwk.Groups : _fwk.Opportunities;
            var c = new Act.Framework.Database.FieldDescriptorCollection();
            c.AddRange(m.AllDescriptors());
            return c;
        }

        /// <summary>The fields of a custom table.</summary>
        public Act.Framework.Database.FieldDescriptorCollection GetFields(Act.Framework.CustomEntities.CustomEntityDescriptor descriptor)
        {
            var c = new Act.Framework.Database.FieldDescriptorCollection();
            c.AddRange(_fwk.CustomEntities.GetCustomEntityManager(descriptor).AllDescriptors());
            return c;
        }
    }

    public partial class PermissionDeniedException : Exception
    {
        public PermissionDeniedException() { }
        public PermissionDeniedException(string message) : base(message) { }
    }

    public partial class SynchronizationManager
    {
        public bool IsSubscriberDB { get { return false; } }
    }

    public partial class SchemaMetaData
    {
        public void Reload(bool force) { }
    }

    public partial class TemplateManager
    {
        public void Save(object template) { }
    }

    public partial class ActFramework
    {
        private Act.Framework.Roles.RoleManager _roles;
        public Act.Framework.Roles.RoleManager Roles { get { return _roles ?? (_roles = new Act.Framework.Roles.RoleManager()); } }
        public SynchronizationManager SynchronizationManager { get; } = new SynchronizationManager();
        public SchemaMetaData SchemaMetaData { get; } = new SchemaMetaData();
        public TemplateManager Templates { get; } = new TemplateManager();
        public string CurrentDatabase { get { return DatabaseName; } }
    }
}

namespace Act.Shared.Diagnostics
{
    public static partial class Log
    {
        public enum DiagnosticLevel { ErrorLog, WarningLog, InfoLog }

        public static void WriteToLog(string message, Exception ex, DiagnosticLevel level)
        {
            Trace.WriteLine(message + (ex == null ? "" : ": " + ex.Message), "TeldaFen");
        }
    }
}

namespace Act.Data
{
    public enum FieldDataType { String, Number, Date, Boolean }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityAccessorFieldDescriptor : CustomEntityFieldDescriptor
    {
        internal CustomEntityAccessorFieldDescriptor(System.Data.DataColumn c) : base(c) { }
    }
}

namespace Act.Framework.MetaData
{
    public partial class SchemaLoadException : Exception
    {
        public SchemaLoadException(string message) : base(message) { }
    }
}

namespace Act.Data
{
    public partial class ProcessorException : Exception
    {
        public ProcessorException(string message) : base(message) { }
    }
}

namespace Act.Framework.Database
{
    /// <summary>A phone number format of a record type.</summary>
    public partial class PhoneTemplate
    {
        public PhoneTemplate(string fieldName, RecordType recordType) { FieldName = fieldName; RecordType = recordType; }
        public string FieldName { get; }
        public RecordType RecordType { get; }
        public string Format { get; set; }
    }
}

namespace Act.Framework.ComponentModel
{
    public partial class CompanyCheckBox : CheckBox { }
}

namespace Act.Framework.ComponentModel.Core
{
    public partial class CustomEntityListComponent : Component { }
}

namespace Act.Shared.Diagnostics
{
    public static partial class AppEnvironment { }
}

namespace Act.Shared.ComponentModel
{
    public partial class YesNoConverter : BooleanConverter { }
}

namespace Act.Shared.Windows.Forms
{
    public partial class NumberEditor : TextBox { }
    public partial class DecimalEditor : NumberEditor { }
    public partial class CurrencyEditor : DecimalEditor { }
}

namespace Act.UI
{
    public enum RegisterType { Menu, Toolbar, Both }

    /// <summary>Shows records of one kind in the main window.</summary>
    public partial class UIEntityManager
    {
        private readonly ActApplication _app;
        internal UIEntityManager(ActApplication app) { _app = app; }

        private void Show(MutableEntity record)
        {
            if (record == null) return;
            var list = (IList)Activator.CreateInstance(typeof(MutableEntityList<>).MakeGenericType(record.GetType()));
            list.Add(record);
            typeof(ActApplication).GetMethods(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic)
                .First(m => m.Name == "SetList" && m.IsGenericMethodDefinition).MakeGenericMethod(record.GetType()).Invoke(_app, new object[] { list });
        }

        public void ShowDetailView() { }
        public void ShowListView() { }
        public void ShowContact(Act.Framework.Contacts.Contact c) { Show(c); }
        public void ShowCompany(Act.Framework.Companies.Company c) { Show(c); }
        public void ShowGroup(Act.Framework.Groups.Group g) { Show(g); }
        public void ShowOpportunity(Act.Framework.Opportunities.Opportunity o) { Show(o); }
    }

    /// <summary>Opens activities for editing; the stand-in has no activity dialog, so an edit is taken as done.</summary>
    public partial class UIActivityManager
    {
        public DialogResult EditActivity(object activity) { return EditActivity(activity, false); }

        public DialogResult EditActivity(object activity, bool modal)
        {
            var a = activity as MutableEntity;
            if (a != null && a.IsNew) a.Update();
            return DialogResult.OK;
        }

        public void DeleteActivity(object activity) { DeleteActivity(activity, false); }
        public void DeleteActivity(object activity, bool prompt) { (activity as MutableEntity)?.Delete(); }

        public void ClearActivity(object activity)
        {
            var a = activity as Act.Framework.Activities.Activity;
            if (a == null) return;
            a.IsCleared = true;
            a.Update();
        }
    }

    public partial class UIMaintenanceManager
    {
        private readonly ActApplication _app;
        internal UIMaintenanceManager(ActApplication app) { _app = app; }

        /// <summary>Copies the data file beside itself with the date in its name.</summary>
        public void BackupDatabase()
        {
            string file = _app.ActFramework.DatabaseFile;
            System.IO.File.Copy(file, file + "." + DateTime.Now.ToString("yyyyMMddHHmmss") + ".bak", true);
        }
    }

    public partial class ActApplication
    {
        private UIEntityManager _entityUI;
        private UIEntityManager EntityUI { get { return _entityUI ?? (_entityUI = new UIEntityManager(this)); } }

        public UIEntityManager UIContactManager { get { return EntityUI; } }
        public UIEntityManager UICompanyManager { get { return EntityUI; } }
        public UIEntityManager UIGroupManager { get { return EntityUI; } }
        public UIEntityManager UIOpportunityManager { get { return EntityUI; } }
        public UIActivityManager UIActivityManager { get; } = new UIActivityManager();
        public UIMaintenanceManager UIMaintenanceManager { get { return new UIMaintenanceManager(this); } }

        public void RegisterCommand(string command, CommandHandler handler, RegisterType type) { RegisterCommand(command, handler); }
    }

    public partial class ActApplicationState
    {
        public delegate void LayoutChangingHandler(Act.UI.LayoutDesigner.LayoutFileInfo layoutFileInfo, CancelEventArgs e);
    }

    public partial class UILayoutDesignerManager
    {
        /// <summary>The layout in use for the given kind of view (the current one when none is open).</summary>
        public Act.UI.LayoutDesigner.LayoutFileInfo GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType type)
        {
            return GetCurrentLayout() ?? new Act.UI.LayoutDesigner.LayoutFileInfo(type, type.ToString());
        }
    }
}

namespace Act.UI.LayoutDesigner
{
    public partial class LayoutFileInfo
    {
        public string fileName { get { return Name; } }
    }
}

namespace Act.UI.ContactViews
{
    public partial class ContactBaseView : UserControl
    {
        private bool InAncillaryFieldsChanged;
    }
}

namespace Act.UI.Core
{
    public partial class CommandBarControl
    {
        public bool ContainsSubItem(string command) { return SubItems.Any(i => string.Equals(i.Command, command, StringComparison.OrdinalIgnoreCase) || string.Equals(i.Name, command, StringComparison.OrdinalIgnoreCase)); }

        public void AddSubItem(CommandBarControl item, int position)
        {
            if (position < 0 || position > SubItems.Length) AddSubItem(item); else InsertSubItem(position, item);
        }
    }

    public partial class CommandBarButton
    {
        public System.Drawing.Image SmallImage { get { return Image; } set { Image = value; } }
        public bool HasSeparator { get { return BeginGroup; } set { BeginGroup = value; } }
    }
}

namespace Act.UI.PickList
{
    /// <summary>A pick-list item as the drop-down shows it: value and description.</summary>
    public partial class PickListItemDescWrapper
    {
        public PickListItemDescWrapper(Act.Framework.PickLists.PickListItem item) { Item = item; }
        public Act.Framework.PickLists.PickListItem Item { get; }
        public string Value { get { return Item.Value; } }
        public string Description { get { return Item.Description; } }
        public override string ToString() { return Item.Value; }
    }

    public partial class CompanyPickListControl : BasePickListControl { }
    public partial class GroupPickListControl : BasePickListControl { }
}

namespace Act.UI.GroupCompanyPicker
{
    public enum ViewType { Companies, Groups, Opportunities }

    /// <summary>Lets the user pick companies, groups or opportunities from check lists.</summary>
    public partial class SelectGroupCompanyDialog : Form
    {
        private readonly Act.Framework.ActFramework _fwk;
        private readonly CheckedListBox _list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        private ViewType _view;

        public SelectGroupCompanyDialog(Act.Framework.ActFramework fwk) : this(fwk, ViewType.Companies) { }

        public SelectGroupCompanyDialog(Act.Framework.ActFramework fwk, ViewType view)
        {
            _fwk = fwk;
            _view = view;
            Text = "Select";
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            Controls.Add(_list);
            Controls.Add(ok);
            AcceptButton = ok;
        }

        public bool StartWithCompanies { get { return _view == ViewType.Companies; } set { if (_view != ViewType.Opportunities) _view = value ? ViewType.Companies : ViewType.Groups; } }

        private void Fill(IList all, IList selected)
        {
            _list.Items.Clear();
            foreach (MutableEntity e in all) _list.Items.Add(e, selected != null && selected.Cast<MutableEntity>().Any(s => s.ID == e.ID));
        }

        private IEnumerable<MutableEntity> Checked { get { return _list.CheckedItems.Cast<MutableEntity>(); } }

        public Act.Framework.Companies.CompanyList SelectedCompanies
        {
            get { var l = new Act.Framework.Companies.CompanyList(); foreach (var e in Checked.OfType<Act.Framework.Companies.Company>()) l.Add(e); return l; }
            set { Fill(_fwk.Companies.GetCompanies(null), value); }
        }

        public Act.Framework.Groups.GroupList SelectedGroups
        {
            get { var l = new Act.Framework.Groups.GroupList(); foreach (var e in Checked.OfType<Act.Framework.Groups.Group>()) l.Add(e); return l; }
            set { Fill(_fwk.Groups.GetGroups(null), value); }
        }

        public Act.Framework.Opportunities.OpportunityList SelectedOpportunities
        {
            get { var l = new Act.Framework.Opportunities.OpportunityList(); foreach (var e in Checked.OfType<Act.Framework.Opportunities.Opportunity>()) l.Add(e); return l; }
            set { Fill(_fwk.Opportunities.GetOpportunities(null), value); }
        }
    }

    public partial class GroupCompanyPickerDialog : SelectGroupCompanyDialog
    {
        public GroupCompanyPickerDialog(Act.Framework.ActFramework fwk) : base(fwk) { }
    }
}

namespace Act.UI.Contacts
{
    /// <summary>Lets the user pick contacts from a check list.</summary>
    public partial class ContactPickerDialog : Form
    {
        private readonly CheckedListBox _list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };

        public ContactPickerDialog(Act.UI.ActApplication app, object source, Act.Framework.Contacts.ContactList selected)
        {
            Text = "Select Contacts";
            foreach (MutableEntity c in app.ActFramework.Contacts.GetContacts(null))
                _list.Items.Add(c, selected != null && selected.Cast<MutableEntity>().Any(s => s.ID == c.ID));
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            Controls.Add(_list);
            Controls.Add(ok);
            AcceptButton = ok;
        }

        public Act.Framework.Contacts.ContactList SelectedContacts
        {
            get { var l = new Act.Framework.Contacts.ContactList(); foreach (var c in _list.CheckedItems.OfType<Act.Framework.Contacts.Contact>()) l.Add(c); return l; }
        }
    }
}

namespace Act.UI.Database
{
    /// <summary>A step of the define-fields dialog.</summary>
    public partial class UIProcess { }

    /// <summary>Saves a field's changed settings.</summary>
    internal partial class UpdateFieldProcess : UIProcess
    {
        internal readonly Act.Framework.ActFramework Framework;
        internal readonly FieldDescriptor Field;
        internal UpdateFieldProcess(Act.Framework.ActFramework fwk, FieldDescriptor field) { Framework = fwk; Field = field; }
    }

    public partial class DefineFieldsDialog : Form
    {
        public DefineFieldsDialog(Act.Framework.ActFramework fwk) { Framework = fwk; }
        public Act.Framework.ActFramework Framework { get; }
        public UIProcess CurrentProcess { get; set; }
    }
}

namespace Act.UI.Database.Pages
{
    /// <summary>The field security page: how users may read and write the field.</summary>
    internal partial class FieldSecurityPage : UserControl
    {
        private readonly ComboBox _access = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Top };
        private UpdateFieldProcess updateProcess;
        private DefineFieldsDialog wizard;

        internal FieldSecurityPage(Act.Framework.ActFramework fwk, FieldDescriptor field)
        {
            foreach (object v in Enum.GetValues(typeof(Act.Framework.MetaData.Column.AccessTypeNum))) _access.Items.Add(v);
            Controls.Add(_access);
            Controls.Add(new Label { Text = "Access to " + field.DisplayName, Dock = DockStyle.Top });
        }

        private void OnFocus()
        {
            _access.SelectedItem = updateProcess != null && updateProcess.Field.ColumnSecurity != null
                ? (object)updateProcess.Field.ColumnSecurity.AccessType : Act.Framework.MetaData.Column.AccessTypeNum.FullAccess;
            _access.SelectedIndexChanged += (s, e) =>
            {
                if (updateProcess == null) return;
                if (updateProcess.Field.ColumnSecurity == null) updateProcess.Field.ColumnSecurity = new Act.Framework.MetaData.Column();
                updateProcess.Field.ColumnSecurity.AccessType = (Act.Framework.MetaData.Column.AccessTypeNum)_access.SelectedItem;
            };
        }
    }
}

namespace Act.Framework.Database
{
    public partial class FieldDescriptor
    {
        /// <summary>The field's column security, set on the field security page.</summary>
        public Act.Framework.MetaData.Column ColumnSecurity { get; set; }
    }
}
