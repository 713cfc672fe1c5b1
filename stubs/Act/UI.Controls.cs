// Stand-in for Act! controls and dialogs beside those of More.designer.cs: the value editor, the yes/no converter,
// the picker's and define-fields dialog's contents, the base dialog, list interfaces and layout toolbox attributes.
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
    /// <summary>Edits one value; the value is what the editor shows (text, or a picture for picture fields).</summary>
    public partial class PropertyEditor : UserControl
    {
        private object _value;

        public virtual object Value
        {
            get { return _value; }
            set { _value = value; BackgroundImage = value as Image; BackgroundImageLayout = ImageLayout.Zoom; }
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

namespace Act.UI.GroupCompanyPicker
{
    public partial class SelectGroupCompanyDialog
    {
        /// <summary>Lists the records of the dialog's kind when no selection was given before it shows.</summary>
        protected override void OnLoad(EventArgs e)
        {
            if (_list.Items.Count == 0)
            {
                if (_view == ViewType.Companies) SelectedCompanies = null;
                else if (_view == ViewType.Groups) SelectedGroups = null;
                else SelectedOpportunities = null;
            }
            Text = "Select " + _view;
            base.OnLoad(e);
        }
    }
}

namespace Act.UI.Database
{
    public partial class DefineFieldsDialog
    {
        /// <summary>Lists the tables of the data file and their fields with type and pick list.</summary>
        protected override void OnLoad(EventArgs e)
        {
            Text = "Define Fields";
            Size = new Size(560, 460);
            var grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };
            grid.Columns.Add("Table", "Table");
            grid.Columns.Add("Field", "Field");
            grid.Columns.Add("Type", "Type");
            grid.Columns.Add("PickList", "Pick List");
            foreach (RecordType t in new[] { RecordType.Contact, RecordType.Company, RecordType.Group, RecordType.Opportunity })
                foreach (var fd in Framework.Fields.GetFields(t).OfType<Act.Framework.Database.FieldDescriptor>()) grid.Rows.Add(t.ToString(), fd.DisplayName, fd.ACTFieldType.ToString(), fd.PickListName);
            foreach (var d in Framework.CustomEntities.GetCustomEntityDescriptors())
                foreach (var fd in Framework.CustomEntities.GetCustomEntityManager(d).GetCustomEntityFieldDescriptors()) grid.Rows.Add(d.DisplayName, fd.DisplayName, fd.ACTFieldType.ToString(), fd.PickListName);
            Controls.Add(grid);
            base.OnLoad(e);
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

namespace Act.Framework.Entities
{
    /// <summary>A list of records and the fields it shows.</summary>
    public partial interface EntityList : IList
    {
        Act.Framework.Database.FieldDescriptorCollection FieldDescriptors { get; }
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
