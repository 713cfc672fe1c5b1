// Stand-in for more of the Act! libraries, written from the calls of 014_TeldaFen (the Designer plug-in):
// the pick-list field editors, the pick-list attribute of a field and the untyped record list interfaces.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Act.Framework.Database;
using Act.Framework.MutableEntities;
using Act.Shared.Collections;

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

namespace Act.Framework.Database
{
    /// <summary>The pick list a field offers, with how it is offered.</summary>
    public partial class PickListAttribute : Attribute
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
        public string PickListID { get { return PickList == null ? null : PickList.Name; } }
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

        internal void RaiseLeave() { OnLeave(EventArgs.Empty); }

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
            // The field's editor: the pick list's drop-down beside the text; an item chosen there
            // becomes the text, and leaving the text leaves the editor.
            var editor = new PickListEditor { Dock = DockStyle.Right, Width = 18, DropDownStyle = ComboBoxStyle.DropDownList, TabStop = false };
            editor.SelectionChangeCommitted += (s, e) => { _textBox.Text = editor.Text; WriteValue(); };
            Editor = editor;
            Controls.Add(editor);
            Height = _textBox.Height;
            _textBox.Leave += (s, e) => { WriteValue(); editor.RaiseLeave(); };
        }

        /// <summary>Keeps its width when a form sets AutoSize (its text would otherwise shrink to nothing).</summary>
        public override bool AutoSize { get { return false; } set { } }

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
            // Text its field can't hold (letters in a number) stays out of the record; the Designer's own check tells of it.
            if (Convert.ToString(_descriptor.GetValue(e)) != _textBox.Text)
                try { _descriptor.SetValue(e, _textBox.Text); } catch (FormatException) { }
        }

        public void AddBinder(IPropertyEditorBinder binder) { binders[binder.BinderKey] = binder; }

        public virtual IPropertyEditorBinder GetBinder(string field) { return binders[field] as IPropertyEditorBinder; }
    }

    public partial class NuPicklistControl : BasePickListControl { }

    public partial class OpportunityPickListControl : BasePickListControl { }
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

namespace Act.Framework.Database
{
    /// <summary>The settable attributes of a field.</summary>
    public enum FieldProperty { PickList, Picklist = PickList, DefaultValue, Length, Precision }

    public partial class DefaultValueAttribute : Attribute
    {
        public DefaultValueAttribute(object value) { Value = value; }
        public object Value { get; }
    }

    public partial class LengthAttribute : Attribute
    {
        public LengthAttribute(int length) { Length = length; }
        public int Length { get; }
    }

    public partial class DecimalPrecisionAttribute : Attribute
    {
        public DecimalPrecisionAttribute(int left, int right) { Left = left; Right = right; }
        public int Left { get; }
        public int Right { get; }
    }

    /// <summary>A field's attributes; set by kind, they are written into its column (length, default,
    /// precision, pick list).</summary>
    public partial class FieldAttributeCollection : AttributeCollection
    {
        private readonly FieldDescriptor _fd;
        internal FieldAttributeCollection(FieldDescriptor fd, Attribute[] attributes) : base(attributes) { _fd = fd; }

        public Attribute this[FieldProperty property]
        {
            get
            {
                System.Data.DataColumn c = _fd.Column;
                if (c == null) return null;
                switch (property)
                {
                    case FieldProperty.Length: return new LengthAttribute(c.MaxLength);
                    case FieldProperty.DefaultValue: return c.DefaultValue is DBNull ? null : new DefaultValueAttribute(c.DefaultValue);
                    case FieldProperty.PickList: return c.ExtendedProperties["PickListAttribute"] as PickListAttribute;
                    default: return null;
                }
            }
            set
            {
                System.Data.DataColumn c = _fd.Column;
                // A field not saved yet keeps its attributes until Fields.Save adds its column.
                if (c == null) { _fd.PendingAttributes[property] = value; return; }
                if (value is LengthAttribute l && c.DataType == typeof(string)) c.MaxLength = l.Length;
                else if (value is DefaultValueAttribute d) c.DefaultValue = d.Value == null || Convert.ToString(d.Value) == "" ? (object)DBNull.Value : Convert.ChangeType(d.Value, c.DataType);
                else if (value is DecimalPrecisionAttribute p) { c.ExtendedProperties["PrecisionLeft"] = p.Left.ToString(); c.ExtendedProperties["PrecisionRight"] = p.Right.ToString(); }
                else if (value is PickListAttribute pl)
                {
                    c.ExtendedProperties["PickListAttribute"] = pl.IsBound ? pl : null;
                    c.ExtendedProperties["PickList"] = pl.IsBound ? pl.PickList.Name : null;
                }
            }
        }

    }

    public partial class FieldDescriptor
    {
        public bool IsCustom { get { return IsCustomField; } }

        internal readonly Dictionary<FieldProperty, Attribute> PendingAttributes = new Dictionary<FieldProperty, Attribute>();

        /// <summary>Writes the attributes and required setting given before the field was saved into its new column.</summary>
        internal void ApplyPendingAttributes()
        {
            foreach (KeyValuePair<FieldProperty, Attribute> kv in PendingAttributes.ToList()) Attributes[kv.Key] = kv.Value;
            PendingAttributes.Clear();
            AllowEmpty = _allowEmpty;
        }

        /// <summary>The record type the field security page works on (set through reflection).</summary>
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
    }

    public partial class FieldDescriptorCollection
    {
        /// <summary>Adds a column of the list by any property descriptor (such as a designer field); the
        /// list then shows these columns, in the order they were added.</summary>
        public void Add(PropertyDescriptor descriptor) { Bound.Add(descriptor); }

        internal List<PropertyDescriptor> Bound { get; } = new List<PropertyDescriptor>();
    }
}

namespace Act.Framework
{
    public partial class PermissionDeniedException : Exception
    {
        public PermissionDeniedException(string message) : base(message) { }
    }

    public partial class FieldManager
    {
        public void RefreshSchema() { RefreshSchema(false); }

        public FieldDescriptorCollection GetFields(Act.Framework.CustomEntities.CustomEntityDescriptor descriptor)
        {
            return new FieldDescriptorCollection(_fwk.CustomEntities.GetCustomEntityManager(descriptor).AllDescriptors());
        }
    }
}

namespace Act.Framework.MutableEntities
{
    public enum FieldNameType { Display, DisplayName = Display, Real, Alias }

    public abstract partial class MutableEntity
    {
        public void Cancel() { CancelUpdate(); }
    }
}

namespace Act.Framework.Contacts
{
    public partial class Contact
    {
        /// <summary>The value of a field named by display name, column name or alias.</summary>
        public object ContactFields(string name, Act.Framework.MutableEntities.FieldNameType type)
        {
            string n = name.Contains(".") ? name.Substring(name.LastIndexOf('.') + 1) : name;
            return Fields[n];
        }
    }
}

namespace Act.Framework.Companies
{
    public partial class Company
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            var ids = new HashSet<Guid>(f.Store.LinkedTo("OpportunityOf", ID));
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => ids.Contains(e.ID), sorts, null));
        }
    }
}

namespace Act.Framework.Groups
{
    public partial class Group
    {
        public Act.Framework.Opportunities.OpportunityList GetOpportunities(SortCriteria[] sorts)
        {
            var f = Mgr.Framework;
            var ids = new HashSet<Guid>(f.Store.LinkedTo("OpportunityOf", ID));
            return new Act.Framework.Opportunities.OpportunityList(f.Opportunities, f.Opportunities.Query(e => ids.Contains(e.ID), sorts, null));
        }
    }
}

namespace Act.Framework.Opportunities
{
    public partial class Opportunity
    {
        public void UpdateContacts(Guid[] contactIds) { UpdateContacts(Mgr.Framework.Contacts.GetContactsByID(null, contactIds).ToArray()); }
    }

    public partial class OpportunityManager
    {
        /// <summary>The opportunities with the given ids (an array of ids, then filters left unused; or the ids one by one).</summary>
        public OpportunityList GetOpportunities(params object[] ids)
        {
            IEnumerable<Guid> list = ids.Length >= 1 && ids[0] is Guid[] g ? g : ids.OfType<Guid>();
            return GetOpportunitiesByID(null, list.ToArray());
        }
        public OpportunityList GetOpportunitiesByID(SortCriteria[] sorts, Guid id) { return GetOpportunitiesByID(sorts, new[] { id }); }

        public Opportunity CreateOpportunity(string name, OpportunityStatus status, Stage stage, DateTime estimatedClose)
        {
            Opportunity o = CreateOpportunity();
            o.Fields["NAME"] = name;
            if (stage != null) o.Stage = stage;
            return o;
        }
    }
}

namespace Act.Framework.CustomEntities
{
    public partial class CustomEntityAccessorFieldDescriptor : CustomEntityFieldDescriptor
    {
        internal CustomEntityAccessorFieldDescriptor(System.Data.DataColumn c) : base(c) { }
    }

    public partial class CustomSubEntity
    {
        public Guid RecordManagerID
        {
            get { var u = Mgr.Framework.Users.GetUser(Convert.ToString(Fields["RECORDMANAGER"])); return u == null ? Guid.Empty : u.ID; }
        }

        public Act.Framework.Contacts.ContactList GetContacts() { return GetContacts(null); }
        public Act.Framework.Companies.CompanyList GetCompanies() { return GetCompanies(null); }
        public Act.Framework.Groups.GroupList GetGroups() { return GetGroups(null); }
        public Act.Framework.Opportunities.OpportunityList GetOpportunities() { return GetOpportunities(null); }
    }

    public partial class CustomEntityManager<T>
    {
        public CustomEntityList<T> GetCustomEntitiesByID(SortCriteria[] sorts, Guid id) { return GetCustomEntitiesByID(sorts, new[] { id }); }
    }

    public partial class CustomSubEntityManager<T>
    {
        public void DeleteCustomEntity(T entity) { entity.Delete(); }
    }
}

namespace Act.Framework.Histories
{
    public partial class HistoryType
    {
        public Guid HistoryTypeGuid { get { return new Guid(ID, 0, 0, new byte[8]); } }
    }

    public partial class History
    {
        /// <summary>Makes the history about the records of the list as well.</summary>
        private void Regards(System.Collections.IEnumerable records)
        {
            if (records == null) return;
            foreach (MutableEntity e in records)
            {
                if (IsNew) NewRegarding.Add(e.ID); else Mgr.Framework.Store.Link("HistoryOf", ID, e.ID);
            }
        }
    }

    public partial class HistoryManager
    {
        public History CreateHistory() { return CreateHistory(null, "", ""); }

        public History CreateHistory(MutableEntity about, Guid activityId, HistoryType type, bool isPrivate, DateTime start, DateTime end, string regarding, string details)
        {
            History h = CreateHistory(about, regarding, details);
            h.HistoryType = type;
            h.StartTime = start;
            h.EndTime = end;
            return h;
        }

        public HistoryList GetHistories(SortCriteria[] sorts, MutableEntity about) { return GetHistories(sorts, about, null, true); }

        public HistoryType[] GetHistoryTypes(bool includeSystem, bool includeHidden) { return GetHistoryTypes(); }
    }
}

namespace Act.Framework.Activities
{
    public partial class ActivityFieldDescriptor
    {
        /// <summary>Which activity field this is.</summary>
        public ActivityField Field
        {
            get
            {
                foreach (ActivityField f in Enum.GetValues(typeof(ActivityField)))
                    if (string.Equals(FieldNames.Column(f), ColumnName, StringComparison.OrdinalIgnoreCase)) return f;
                return (ActivityField)(-1);
            }
        }
    }

    public partial class ActivityList
    {
        public static implicit operator ActivityList(Activity[] activities)
        {
            var l = new ActivityList();
            foreach (Activity a in activities) l.Add(a);
            return l;
        }
    }

    public partial class ActivityManager
    {
        public Activity[] GetActivityInstancesByActivityId(Guid id) { return GetActivityInstancesByActivityId(new[] { id }); }

        public ActivityType[] GetActivityTypes(bool includeHidden) { return GetActivityTypes(); }

        public ActivityTemplate CreateActivity(StandardActivityType type)
        {
            ActivityType t = GetActivityType((int)type) ?? GetActivityTypes().FirstOrDefault();
            return CreateActivity(t, DateTime.Now, DateTime.Now.AddHours(1), Framework.CurrentUser == null ? Guid.Empty : Framework.CurrentUser.ID);
        }

        public ActivityList GetActivitiesForContact(Act.Framework.Contacts.Contact contact, FirstInstanceRestriction restriction)
        {
            return GetActivitiesForContact(null, null, contact, restriction);
        }
    }
}

namespace Act.Framework.PickLists
{
    public partial class PickListItem
    {
        public PickListItem(string value) : this(value, "") { }
    }
}

namespace Act.Framework.MetaData
{
    public partial class Column
    {
        public bool AllowEmpty { get { return _fd.AllowEmpty; } }
    }
}

namespace Act.Data
{
    public partial class ProcessorException : Exception
    {
        public ProcessorException(string message) : base(message) { }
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

    public static partial class Log
    {
        public enum DiagnosticLevel { ErrorLog, WarningLog, InfoLog }

        public static void WriteToLog(string message, Exception ex, DiagnosticLevel level)
        {
            Trace.WriteLine(message + (ex == null ? "" : ": " + ex.Message), "Act");
        }
    }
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

    public partial class ActApplication
    {
        public void RegisterCommand(string command, CommandHandler handler, RegisterType type) { RegisterCommand(command, handler); }
    }

    public partial class UIActivityManager
    {
        public void DeleteActivity(Act.Framework.Activities.Activity activity) { DeleteActivity(activity, false); }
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
        public void AddSubItem(CommandBarControl item, int position)
        {
            if (position < 0 || position > SubItems.Length) AddSubItem(item); else InsertSubItem(position, item);
        }
    }
}

namespace Act.UI.GroupCompanyPicker
{
    public enum ViewType { Companies, Groups, Opportunities }

    /// <summary>Lets the user pick companies, groups or opportunities from a check list.</summary>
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

        public bool StartWithCompanies
        {
            get { return _view == ViewType.Companies; }
            set { if (_view != ViewType.Opportunities) _view = value ? ViewType.Companies : ViewType.Groups; }
        }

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
            set { Fill(_fwk.Opportunities.GetOpportunities((SortCriteria[])null), value); }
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
    /// <summary>The field security page: whether the field may be changed by users.</summary>
    internal partial class FieldSecurityPage : UserControl
    {
        private readonly CheckBox _readOnly = new CheckBox { Text = "Read only", Dock = DockStyle.Top };
        private UpdateFieldProcess updateProcess;
        private DefineFieldsDialog wizard;

        internal FieldSecurityPage(Act.Framework.ActFramework fwk, FieldDescriptor field)
        {
            Controls.Add(_readOnly);
            Controls.Add(new Label { Text = "Access to " + field.DisplayName, Dock = DockStyle.Top });
        }

        private void OnFocus()
        {
            System.Data.DataColumn c = updateProcess == null ? null : updateProcess.Field.Column;
            _readOnly.Checked = c != null && c.ReadOnly;
            _readOnly.CheckedChanged += (s, e) =>
            {
                if (c == null) return;
                c.ReadOnly = _readOnly.Checked;
                updateProcess.Framework.Fields.Save(updateProcess.Field);
            };
        }
    }
}

namespace Act.Framework.Contacts
{
    public partial class ContactManager
    {
        public ContactList GetContactsByID(SortCriteria[] sorts, Guid id) { return GetContactsByID(sorts, new[] { id }); }
    }
}

namespace Act.Framework.Companies
{
    public partial class CompanyManager
    {
        public CompanyList GetCompaniesByID(SortCriteria[] sorts, Guid id) { return GetCompaniesByID(sorts, new[] { id }); }
    }
}

namespace Act.Framework.Groups
{
    public partial class GroupManager
    {
        public GroupList GetGroupsByID(SortCriteria[] sorts, Guid id) { return GetGroupsByID(sorts, new[] { id }); }
    }
}

namespace Act.Framework.Users
{
    public partial class UserManager
    {
        public User GetUser(Guid id) { return ById(id); }
    }
}
