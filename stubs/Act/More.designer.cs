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
