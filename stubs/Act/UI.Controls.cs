// Stand-in for the Act! field editing controls and pickers (Act.Shared.Windows.Forms, Act.UI.PickList,
// Act.UI.GroupCompanyPicker, Act.UI.Contacts, Act.UI.Database): WinForms controls that show and set one field
// of a record, pick-list combos, and dialogs to pick companies, groups, opportunities or contacts.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Act.Framework;
using Act.Framework.MutableEntities;

namespace Act.Shared.Windows.Forms
{
    /// <summary>An editor of one kind of value, keyed by the data type name it edits.</summary>
    public partial interface IPropertyEditorBinder
    {
        string DataTypeName { get; }
        object Value { get; set; }
    }

    /// <summary>The control an editor shows; its Value is the edited value.</summary>
    public partial class EditorControl : UserControl, IPropertyEditorBinder
    {
        private readonly string _type;
        protected readonly Control Inner;

        public EditorControl() : this("Character", new TextBox()) { }

        protected EditorControl(string dataTypeName, Control inner)
        {
            _type = dataTypeName;
            Inner = inner;
            Inner.Dock = DockStyle.Fill;
            Inner.Leave += (s, e) => OnLeave(e);
            Controls.Add(Inner);
            Height = inner.Height;
        }

        public string DataTypeName { get { return _type; } }
        public Control InnerControl { get { return Inner; } }

        public virtual object Value
        {
            get { return Inner is CheckBox c ? (object)c.Checked : Inner.Text.Length == 0 ? null : Inner.Text; }
            set { if (Inner is CheckBox c) c.Checked = value is bool b && b; else Inner.Text = value == null ? "" : Convert.ToString(value); }
        }
    }

    public partial class ActCheckBox : CheckBox { }
    public partial class GenericComboBox : ComboBox { }
    public partial class NumberEditor : TextBox { }
    public partial class DecimalEditor : TextBox { }
    public partial class CurrencyEditor : TextBox { }

    /// <summary>Edits a value through the editor registered for its data type.</summary>
    public partial class PropertyEditor : UserControl
    {
        protected Hashtable binders = new Hashtable();
        private IPropertyEditorBinder _current;

        public void AddBinder(IPropertyEditorBinder binder) { binders[binder.DataTypeName] = binder; }

        /// <summary>The editor for the data type name (a text editor when none is registered).</summary>
        public virtual IPropertyEditorBinder GetBinder(string field)
        {
            if (field != null && binders.ContainsKey(field)) return (IPropertyEditorBinder)binders[field];
            return null;
        }

        /// <summary>Shows the editor for the data type name.</summary>
        protected void UseBinder(string dataTypeName)
        {
            IPropertyEditorBinder b = GetBinder(dataTypeName) ?? new EditorControl();
            if (ReferenceEquals(b, _current)) return;
            if (_current is Control old) Controls.Remove(old);
            _current = b;
            if (b is Control c) { c.Dock = DockStyle.Fill; Controls.Add(c); }
        }

        public EditorControl Editor { get { return _current as EditorControl ?? (EditorControl)(_current = CreateDefault()); } }

        private EditorControl CreateDefault()
        {
            var e = new EditorControl { Dock = DockStyle.Fill };
            Controls.Add(e);
            return e;
        }

        public Control TextBox { get { return Editor.InnerControl; } }

        public virtual object Value { get { return Editor.Value; } set { Editor.Value = value; } }

        public override string Text
        {
            get { return _current == null ? base.Text : TextBox.Text; }
            set { if (_current == null) base.Text = value; else TextBox.Text = value; }
        }
    }
}

namespace Act.Shared.ComponentModel
{
    public delegate void EnterLeaveChangeEventHandler(object sender, EventArgs e);

    /// <summary>Shows yes/no values as "Yes"/"No".</summary>
    public partial class YesNoConverter : System.ComponentModel.BooleanConverter
    {
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value is bool b) return b ? "Yes" : "No";
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}

namespace Act.UI.PickList
{
    using Act.Shared.Windows.Forms;

    /// <summary>A combo of a pick list's values.</summary>
    public partial class PickListEditor : EditorControl
    {
        public PickListEditor() : base("Enum", new ComboBox()) { }
        public PickListEditor(Act.Framework.Database.FieldDataType type) : base(type.ToString(), new ComboBox()) { }

        public Act.Framework.PickLists.PickList PickList { get; set; }

        public PickListItemDescWrapper[] Items { get { return PickList == null ? new PickListItemDescWrapper[0] : PickList.Items.Select(i => new PickListItemDescWrapper(i)).ToArray(); } }

        /// <summary>Fills the combo from the pick list.</summary>
        private void GetPickList()
        {
            var c = (ComboBox)Inner;
            c.Items.Clear();
            foreach (var i in Items) c.Items.Add(i);
        }

        internal void Load(Act.Framework.PickLists.PickList list)
        {
            PickList = list;
            GetPickList();
        }
    }

    public partial class PickListItemDescWrapper
    {
        internal PickListItemDescWrapper(Act.Framework.PickLists.PickListItem item) { Item = item; }
        public Act.Framework.PickLists.PickListItem Item { get; }
        public string Value { get { return Item.Value; } }
        public string Description { get { return Item.Description; } }
        public override string ToString() { return Item.Value; }
    }

    public partial class BasePickListControl : PropertyEditor
    {
        protected MutableEntityFieldDescriptor _fd;
        public MutableEntityFieldDescriptor MutableEntityFieldDescriptor { get { return _fd; } }
    }

    /// <summary>Shows and sets one field of a record; the value goes to the record when the editor is left.</summary>
    public partial class MutableEntityFieldEditor : BasePickListControl
    {
        private MutableEntity _entity;

        public MutableEntityFieldDescriptor FieldDescriptor
        {
            get { return _fd; }
            set { _fd = value; Bind(); }
        }

        public MutableEntity MutableEntity
        {
            get { return _entity; }
            set { _entity = value; Bind(); }
        }

        public bool ForceWriteable { get; set; }
        public bool HookupCurrencyManagerEvents { get; set; }
        public bool DownArrowDoesDropDown { get; set; }
        public bool DisplayHyperlink { get; set; }
        public Keys[] InputKeys { get; set; }
        public HorizontalAlignment TextAlign { get { return TextBox is TextBox t ? t.TextAlign : HorizontalAlignment.Left; } set { if (TextBox is TextBox t) t.TextAlign = value; } }
        public new BorderStyle BorderStyle { get { return base.BorderStyle; } set { base.BorderStyle = value; } }

        protected virtual CurrencyManager CurrencyManager { get { return null; } }

        private void Bind()
        {
            if (_fd == null) return;
            ActFramework fwk = _entity != null ? _entity.Mgr.Framework : null;
            var list = fwk == null ? null : fwk.PickLists.GetPickList(_fd);
            if (list != null)
            {
                var p = GetBinder("Enum") as PickListEditor;
                if (p == null) { p = new PickListEditor(); AddBinder(p); }
                p.Load(list);
                UseBinder("Enum");
            }
            else UseBinder(_fd.ACTFieldType.ToString());
            Editor.Leave -= EditorLeave;
            Editor.Leave += EditorLeave;
            if (_entity != null) Editor.Value = _entity.Fields[_fd];
            Editor.Enabled = ForceWriteable || !_fd.IsReadOnly;
        }

        private void EditorLeave(object sender, EventArgs e) { WriteBack(); }

        private void WriteBack()
        {
            if (_entity == null || _fd == null || _fd.IsReadOnly) return;
            object v = Editor.Value;
            if (!Equals(Convert.ToString(v), Convert.ToString(_entity.Fields[_fd]))) _entity.Fields[_fd] = v;
        }
    }

    public partial class NuPicklistControl : MutableEntityFieldEditor { }
    public partial class CompanyPickListControl : BasePickListControl { }
    public partial class GroupPickListControl : BasePickListControl { }
    public partial class OpportunityPickListControl : BasePickListControl { }
}

namespace Act.UI.GroupCompanyPicker
{
    public enum ViewType { Companies, Groups, Opportunities }

    /// <summary>Lists companies, groups or opportunities with check boxes; the checked ones are the selection.</summary>
    public partial class SelectGroupCompanyDialog : Form
    {
        private readonly ActFramework _fwk;
        private readonly CheckedListBox _list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly ViewType _type;

        public SelectGroupCompanyDialog(ActFramework framework) : this(framework, ViewType.Companies) { }

        public SelectGroupCompanyDialog(ActFramework framework, ViewType type)
        {
            _fwk = framework;
            _type = type;
            Text = "Select " + type;
            Size = new Size(360, 420);
            StartPosition = FormStartPosition.CenterParent;
            IEnumerable<MutableEntity> items = type == ViewType.Companies ? _fwk.Companies.GetCompanies(null).Cast<MutableEntity>()
                : type == ViewType.Groups ? _fwk.Groups.GetGroups(null).Cast<MutableEntity>()
                : _fwk.Opportunities.GetOpportunities(null).Cast<MutableEntity>();
            foreach (var e in items) _list.Items.Add(e);
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            Controls.Add(_list);
            Controls.Add(ok);
            AcceptButton = ok;
        }

        /// <summary>Open on the companies (the dialog's list is the one its type names otherwise).</summary>
        public bool StartWithCompanies { get; set; }

        private IEnumerable<MutableEntity> Checked { get { return _list.CheckedItems.Cast<MutableEntity>(); } }

        public Act.Framework.Companies.CompanyList SelectedCompanies { get { return new Act.Framework.Companies.CompanyList(_fwk.Companies, Checked.OfType<Act.Framework.Companies.Company>()); } }
        public Act.Framework.Groups.GroupList SelectedGroups { get { return new Act.Framework.Groups.GroupList(_fwk.Groups, Checked.OfType<Act.Framework.Groups.Group>()); } }
        public Act.Framework.Opportunities.OpportunityList SelectedOpportunities { get { return new Act.Framework.Opportunities.OpportunityList(_fwk.Opportunities, Checked.OfType<Act.Framework.Opportunities.Opportunity>()); } }
    }

    public partial class GroupCompanyPickerDialog : SelectGroupCompanyDialog
    {
        public GroupCompanyPickerDialog(ActFramework framework, ViewType type) : base(framework, type) { }
    }
}

namespace Act.UI.Contacts
{
    /// <summary>Lists the contacts with check boxes (those given start checked); the checked ones are the selection.</summary>
    public partial class ContactPickerDialog : Form
    {
        private readonly ActFramework _fwk;
        private readonly CheckedListBox _list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };

        public ContactPickerDialog(ActApplication app, object owner, Act.Framework.Contacts.ContactList selected)
        {
            _fwk = app.ActFramework;
            Text = "Select Contacts";
            Size = new Size(360, 420);
            StartPosition = FormStartPosition.CenterParent;
            var chosen = new HashSet<Guid>((selected ?? new Act.Framework.Contacts.ContactList()).Select(c => c.ID));
            foreach (var c in _fwk.Contacts.GetContacts(null)) _list.Items.Add(c, chosen.Contains(c.ID));
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            Controls.Add(_list);
            Controls.Add(ok);
            AcceptButton = ok;
        }

        public Act.Framework.Contacts.ContactList SelectedContacts
        {
            get { return new Act.Framework.Contacts.ContactList(_fwk.Contacts, _list.CheckedItems.Cast<MutableEntity>()); }
        }
    }
}

namespace Act.UI.Database
{
    /// <summary>A change the define-fields dialog carries out.</summary>
    public abstract partial class UIProcess
    {
        internal readonly ActFramework Framework;
        internal UIProcess(ActFramework framework) { Framework = framework; }
        internal abstract void Commit();
    }

    /// <summary>Saves the changes made to one field.</summary>
    internal sealed class UpdateFieldProcess : UIProcess
    {
        internal readonly Act.Framework.Database.FieldDescriptor Field;
        internal UpdateFieldProcess(ActFramework framework, Act.Framework.Database.FieldDescriptor field) : base(framework) { Field = field; }
        internal override void Commit() { Framework.Fields.Save(Field); }
    }

    /// <summary>Lists the tables of the data file and their fields with type and pick list.</summary>
    public partial class DefineFieldsDialog : Form
    {
        public DefineFieldsDialog(ActFramework framework)
        {
            Text = "Define Fields";
            Size = new Size(560, 460);
            StartPosition = FormStartPosition.CenterParent;
            var grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };
            grid.Columns.Add("Table", "Table");
            grid.Columns.Add("Field", "Field");
            grid.Columns.Add("Type", "Type");
            grid.Columns.Add("PickList", "Pick List");
            foreach (RecordType t in new[] { RecordType.Contact, RecordType.Company, RecordType.Group, RecordType.Opportunity })
                foreach (var fd in framework.Fields.GetFields(t).OfType<Act.Framework.Database.FieldDescriptor>()) grid.Rows.Add(t.ToString(), fd.DisplayName, fd.ACTFieldType.ToString(), fd.PickListName);
            foreach (var d in framework.CustomEntities.GetCustomEntityDescriptors())
                foreach (var fd in framework.CustomEntities.GetCustomEntityManager(d).GetCustomEntityFieldDescriptors()) grid.Rows.Add(d.DisplayName, fd.DisplayName, fd.ACTFieldType.ToString(), fd.PickListName);
            Controls.Add(grid);
        }

        public UIProcess CurrentProcess { get; set; }
    }
}

namespace Act.UI.Database.Pages
{
    /// <summary>Sets who may read and change a field: everyone, read only, or hidden (kept on its column).</summary>
    internal sealed class FieldSecurityPage : UserControl
    {
        private readonly Act.Framework.Database.FieldDescriptor _field;
        private readonly RadioButton[] _options;
        private UIProcess updateProcess;
        private DefineFieldsDialog wizard;

        internal FieldSecurityPage(ActFramework framework, Act.Framework.Database.FieldDescriptor field)
        {
            _field = field;
            var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown };
            _options = new[] { "Full", "ReadOnly", "Hidden" }.Select(a => new RadioButton { Text = a, Tag = a, AutoSize = true }).ToArray();
            foreach (var o in _options)
            {
                o.CheckedChanged += (s, e) => { if (((RadioButton)s).Checked) Apply((string)((RadioButton)s).Tag); };
                panel.Controls.Add(o);
            }
            Controls.Add(panel);
        }

        private void OnFocus()
        {
            string access = _field.Column == null ? "Full" : (_field.Column.ExtendedProperties["Access"] as string ?? "Full");
            foreach (var o in _options) o.Checked = (string)o.Tag == access;
        }

        private void Apply(string access)
        {
            if (_field.Column == null) return;
            _field.Column.ExtendedProperties["Access"] = access;
            _field.Column.ReadOnly = access != "Full";
            updateProcess?.Commit();
        }
    }
}

namespace Act.UI.Core
{
    /// <summary>Base of the host's dialogs: a fixed dialog centred on its owner.</summary>
    public partial class BaseDialog : Form
    {
        public BaseDialog()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
        }
    }
}

namespace Act.Shared.Diagnostics
{
    /// <summary>Writes diagnostic lines to System.Diagnostics.Trace.</summary>
    public static partial class Log
    {
        public enum DiagnosticLevel { ErrorLog, WarningLog, InfoLog, VerboseLog }

        public static void WriteToLog(string message, DiagnosticLevel level)
        {
            System.Diagnostics.Trace.WriteLine(level + ": " + message, "Act");
        }

        public static void WriteToLog(string message, Exception ex, DiagnosticLevel level)
        {
            WriteToLog(message + (ex == null ? "" : " " + ex), level);
        }
    }
}

namespace Act.Framework.Entities
{
    /// <summary>A list of records and the fields it shows.</summary>
    public partial interface EntityList : IList
    {
        Act.Framework.Database.FieldDescriptorCollection FieldDescriptors { get; }
        Entity GetEntity(int index);
    }

    /// <summary>A manager of records of one kind.</summary>
    public partial interface EntityManager
    {
        Act.Framework.ComponentModel.DBFieldDescriptor GetFieldDescriptor(string name);
    }
}

namespace Act.Shared.ComponentModel
{
    /// <summary>Marks a control the layout designer's toolbox offers, under its class name.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public partial class LayoutToolboxItemFriendlyNameAttribute : Attribute
    {
        public LayoutToolboxItemFriendlyNameAttribute() { }
        public LayoutToolboxItemFriendlyNameAttribute(string name) { Name = name; }
        public string Name { get; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public partial class CustomControlAttribute : Attribute
    {
        public CustomControlAttribute(bool isCustom) { IsCustom = isCustom; }
        public bool IsCustom { get; }
    }
}
