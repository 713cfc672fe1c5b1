/*
 * Hosts one field-editing child control inside a padded UserControl and swaps that child whenever
 * Field, Relationship, Image or, in some cases, LabelText is assigned. Each swap first runs
 * ReleaseFieldControl, which cleans up, unhooks and disposes the previous child, then builds a new
 * one from the current ControlItem, Entity and EntityList. Those three should therefore be set
 * before Field or Relationship, because Entity and EntityList are only handed over when the child
 * is created. The child's Clicked, MouseMoved, Resized and ExitField events are forwarded: a click
 * becomes a MouseDown on this control, a resize recomputes this control's size, and an exit raises
 * FieldChanged. The picklist members reach through InputControl and expect it to be a
 * NuPicklistControl whose Editor is a PickListEditor.
 */
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.PickLists;
using Act.Shared.Windows.Forms;
using Act.UI.PickList;
using TeldaFen.Grid;
using TeldaFen.Grid.Layout;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public partial class ACTFieldControl : UserControl
    {
        /// <summary>
        /// The Field setter compares Field.DisplayName with this text, and a match selects
        /// RecordManagerFieldControl. The boolean test runs first, so a boolean field with this
        /// display name still gets a checkbox.
        /// </summary>
        private const string RecordManagerFieldName = "RECORD_MANAGER_FIELD_NAME";

        /// <summary>
        /// Written only by the Relationship setter, which passes the value to GridFieldControl.
        /// </summary>
        private Relationship _relationship;

        /// <summary>
        /// Stored only; a new child receives it at creation, so changing it later does not reach an
        /// existing child.
        /// </summary>
        private CustomSubEntity _entity;

        /// <summary>
        /// Same as Entity: read only when a child is created.
        /// </summary>
        private CustomEntityList<CustomSubEntity> _entitylist;

        /// <summary>
        /// Source of the label and colour styling, and of the height used when the child resizes.
        /// </summary>
        private ControlItem _controlItem;

        /// <summary>
        /// The RemoveAll methods unhook every handler recorded in these lists from the current
        /// child and then clear the lists. Nothing in this class adds to them.
        /// </summary>
        public List<BaseFieldControl.ClickedEventHandler> eventHandlers_Click = new List<BaseFieldControl.ClickedEventHandler>();

        public List<BaseFieldControl.MouseMovedEventHandler> eventHandlers_MouseMoved = new List<BaseFieldControl.MouseMovedEventHandler>();

        public List<BaseFieldControl.ResizedEventHandler> eventHandlers_Resized = new List<BaseFieldControl.ResizedEventHandler>();

        public List<BaseFieldControl.ExitFieldEventHandler> eventHandlers_ExitField = new List<BaseFieldControl.ExitFieldEventHandler>();

        /// <summary>
        /// Null until a setter creates a child, and null again after CleanUp; most members check
        /// for null before using it.
        /// </summary>
        private BaseFieldControl _fieldControl;

        /// <summary>
        /// Backing delegate for FieldChanged. FieldControl_ExitField invokes it.
        /// </summary>
        private FieldChangedEventHandler FieldChangedEvent;

        private IContainer components;

        public ACTFieldControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Both accessors use a compare-exchange loop. Each pass reads the delegate, builds the
        /// combined or reduced delegate, and stores it only if the field still holds what was read;
        /// otherwise it retries. This keeps concurrent subscribe and unsubscribe calls from
        /// overwriting each other.
        /// </summary>
        public event FieldChangedEventHandler FieldChanged
        {
            add
            {
                FieldChangedEventHandler fieldChangedEventHandler = FieldChangedEvent;
                FieldChangedEventHandler fieldChangedEventHandler2;
                do
                {
                    fieldChangedEventHandler2 = fieldChangedEventHandler;
                    FieldChangedEventHandler value2 = (FieldChangedEventHandler)System.Delegate.Combine(fieldChangedEventHandler2, value);
                    fieldChangedEventHandler = System.Threading.Interlocked.CompareExchange<FieldChangedEventHandler>(ref FieldChangedEvent, value2, fieldChangedEventHandler2);
                }
                while ((object)fieldChangedEventHandler != fieldChangedEventHandler2);
            }
            remove
            {
                FieldChangedEventHandler fieldChangedEventHandler = FieldChangedEvent;
                FieldChangedEventHandler fieldChangedEventHandler2;
                do
                {
                    fieldChangedEventHandler2 = fieldChangedEventHandler;
                    FieldChangedEventHandler value2 = (FieldChangedEventHandler)System.Delegate.Remove(fieldChangedEventHandler2, value);
                    fieldChangedEventHandler = System.Threading.Interlocked.CompareExchange<FieldChangedEventHandler>(ref FieldChangedEvent, value2, fieldChangedEventHandler2);
                }
                while ((object)fieldChangedEventHandler != fieldChangedEventHandler2);
            }
        }

        /// <summary>
        /// When the list is non-empty this dereferences FieldControl, so a child must exist. An
        /// empty list only calls Clear.
        /// </summary>
        public void RemoveAllClickEvents()
        {
            foreach (BaseFieldControl.ClickedEventHandler eventHandler_Click in eventHandlers_Click)
            {
                FieldControl.Clicked -= eventHandler_Click;
            }
            eventHandlers_Click.Clear();
        }

        public void RemoveAllMouseMoveEvents()
        {
            foreach (BaseFieldControl.MouseMovedEventHandler eventHandler_MouseMove in eventHandlers_MouseMoved)
            {
                FieldControl.MouseMoved -= eventHandler_MouseMove;
            }
            eventHandlers_MouseMoved.Clear();
        }

        public void RemoveAllRaisedEvents()
        {
            foreach (BaseFieldControl.ResizedEventHandler eventHandler_Raised in eventHandlers_Resized)
            {
                FieldControl.Resized -= eventHandler_Raised;
            }
            eventHandlers_Resized.Clear();
        }

        /// <summary>
        /// Unlike the other three RemoveAll methods, a non-empty list also calls CleanUp. That
        /// disposes the child and nulls every reference, so the wrapper is left without a field.
        /// </summary>
        public void RemoveAllExitFieldEvents()
        {
            foreach (BaseFieldControl.ExitFieldEventHandler eventHandler_ExitField in eventHandlers_ExitField)
            {
                FieldControl.ExitField -= eventHandler_ExitField;
            }
            if (eventHandlers_ExitField.Count > 0)
            {
                CleanUp();
            }
            eventHandlers_ExitField.Clear();
        }

        public FieldClass Field
        {
            get
            {
                return _field;
            }
            set
            {
                // The first matching test picks the child type, in this order: boolean,
                // record-manager display name, memo, Url whose lower-cased display name lacks
                // Constants.DESC_DOT, related entity, any lookup kind, and otherwise a text box. A
                // null value throws at the IsBooleanField check.
                _field = value;
                ReleaseFieldControl();
                if (_field.IsBooleanField)
                {
                    _fieldControl = new CheckboxFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else if (_field.DisplayName == RecordManagerFieldName)
                {
                    _fieldControl = new RecordManagerFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else if (_field.IsMemoField)
                {
                    _fieldControl = new MemoFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else if (_field.ACTFieldType == FieldDataTypes.Url && !_field.DisplayName.ToLower().Contains(Constants.DESC_DOT))
                {
                    _fieldControl = new FileLinkFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else if (_field.IsRelatedEntityField)
                {
                    _fieldControl = new RelatedEntityFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else if (_field.IsLookupField || _field.IsContactField || _field.IsCompanyField || _field.IsGroupField || _field.IsOpportunityField || _field.IsActivityField)
                {
                    _fieldControl = new LookupFieldControl(Field, ControlItem, Entity, EntityList);
                }
                else
                {
                    _fieldControl = new TextBoxFieldControl(Field, ControlItem, Entity, EntityList);
                }
                // ReleaseFieldControl removes the same four handlers, so any handler added here
                // must also be removed there.
                _fieldControl.BorderStyle = BorderStyle.None;
                _fieldControl.Dock = DockStyle.Fill;
                // The 8 added to TotalWidth in LabelWidth and FieldControl_Resized equals this
                // 4-pixel padding on the left plus the right.
                base.Padding = new Padding(4);
                _fieldControl.Clicked += FieldControl_Clicked;
                _fieldControl.MouseMoved += FieldControl_MouseMove;
                _fieldControl.Resized += FieldControl_Resized;
                base.Controls.Add(_fieldControl);
                _fieldControl.ExitField += FieldControl_ExitField;
                base.MinimumSize = new System.Drawing.Size(100, Constants.DEFAULTFIELDCONTROLHEIGHT);
            }
        }

        public Relationship Relationship
        {
            get
            {
                return _relationship;
            }
            set
            {
                _relationship = value;
                ReleaseFieldControl();
                // Every relationship gets a GridFieldControl. Unlike the Field setter, this path
                // leaves the child's BorderStyle unchanged.
                _fieldControl = new GridFieldControl(value, ControlItem, Entity, EntityList);
                _fieldControl.Dock = DockStyle.Fill;
                base.Padding = new Padding(4);
                _fieldControl.Clicked += FieldControl_Clicked;
                _fieldControl.MouseMoved += FieldControl_MouseMove;
                _fieldControl.Resized += FieldControl_Resized;
                base.Controls.Add(_fieldControl);
                _fieldControl.ExitField += FieldControl_ExitField;
                base.MinimumSize = new System.Drawing.Size(100, Constants.DEFAULTFIELDCONTROLHEIGHT);
            }
        }

        public System.Drawing.Image Image
        {
            // Returns the picture only when ControlItem marks the item as a picture. The cast
            // assumes the child was created by the Image setter.
            get
            {
                if (ControlItem != null && ControlItem.IsPicture)
                {
                    return ((StaticPictureFieldControl)FieldControl).Image;
                }
                return null;
            }
            set
            {
                // A null image is ignored and the current child is kept. Otherwise this control
                // takes the image's pixel width and height, and no padding or minimum size is set.
                if (value != null)
                {
                    ReleaseFieldControl();
                    _fieldControl = new StaticPictureFieldControl(value);
                    _fieldControl.BorderStyle = BorderStyle.None;
                    _fieldControl.Dock = DockStyle.Fill;
                    base.Width = value.Width;
                    base.Height = value.Height;
                    _fieldControl.Clicked += FieldControl_Clicked;
                    _fieldControl.MouseMoved += FieldControl_MouseMove;
                    _fieldControl.Resized += FieldControl_Resized;
                    _fieldControl.ExitField += FieldControl_ExitField;
                    base.Controls.Add(_fieldControl);
                }
            }
        }

        public Control InputControl
        {
            get
            {
                if (FieldControl != null)
                {
                    return FieldControl.InputControl;
                }
                return null;
            }
        }

        /// <summary>
        /// Returns -1 when there is no parent. The cast requires the parent to be a
        /// TableLayoutPanel; the same holds for Column.
        /// </summary>
        public int Row
        {
            get
            {
                if (base.Parent != null)
                {
                    return ((TableLayoutPanel)base.Parent).GetPositionFromControl(this).Row;
                }
                return -1;
            }
        }

        public int Column
        {
            get
            {
                if (base.Parent != null)
                {
                    return ((TableLayoutPanel)base.Parent).GetPositionFromControl(this).Column;
                }
                return -1;
            }
        }

        /// <summary>
        /// Returns the default Color when no child exists. Setting it without a child does nothing.
        /// </summary>
        public System.Drawing.Color InputControlBackColor
        {
            get
            {
                if (FieldControl != null)
                {
                    return FieldControl.FieldBackColor;
                }
                return default(System.Drawing.Color);
            }
            set
            {
                if (FieldControl != null)
                {
                    FieldControl.FieldBackColor = value;
                }
            }
        }

        public BaseFieldControl FieldControl => _fieldControl;

        public PropertyDescriptor FieldDescriptor
        {
            get
            {
                if (Field != null)
                {
                    return Field.FieldDescriptor;
                }
                return null;
            }
        }

        public ControlItem ControlItem
        {
            get
            {
                return _controlItem;
            }
            set
            {
                // The item is always stored, but styling is pushed to the child only when the
                // child exposes an input control. If that child has no label and the item is not a
                // picture, the LabelText assignment below replaces it with a
                // StaticTextFieldControl, and the following lines then style the new child.
                _controlItem = value;
                if (InputControl == null)
                {
                    return;
                }
                FieldControl.ControlItem = value;
                LabelText = value.LabelText;
                LabelFont = value.LabelFont;
                LabelTextColor = value.LabelTextColor;
                InputControl.ForeColor = value.FieldTextColor;
                InputControlBackColor = value.FieldBackColor;
                base.BackColor = value.FieldBackgroundColor;
                // The Image getter returns non-null only for picture items, so pictures take the
                // child's TotalHeight and every other item takes its configured
                // FieldControlHeight.
                if (Image == null)
                {
                    base.Height = value.FieldControlHeight;
                }
                else
                {
                    base.Height = FieldControl.TotalHeight;
                }
            }
        }

        public CustomSubEntity Entity
        {
            get
            {
                return _entity;
            }
            set
            {
                _entity = value;
            }
        }

        public CustomEntityList<CustomSubEntity> EntityList
        {
            get
            {
                return _entitylist;
            }
            set
            {
                _entitylist = value;
            }
        }

        /// <summary>
        /// Design mode means the input is disabled, and the getter reads exactly that. The setter
        /// also resets the input's back colour from ControlItem, so ControlItem must be set first.
        /// </summary>
        public bool SetDesignMode
        {
            get
            {
                if (InputControl != null)
                {
                    return !InputControl.Enabled;
                }
                return false;
            }
            set
            {
                if (InputControl != null)
                {
                    InputControl.Enabled = !value;
                    InputControl.BackColor = (System.Drawing.Color)ControlItem.FieldBackColor;
                }
            }
        }

        /// <summary>
        /// Selection is shown only through the InactiveCaption background. A ControlItem whose
        /// FieldBackgroundColor equals that colour therefore reads as selected even after
        /// deselection.
        /// </summary>
        public bool SetSelectedMode
        {
            get
            {
                return base.BackColor == System.Drawing.SystemColors.InactiveCaption;
            }
            set
            {
                if (!value)
                {
                    base.BackColor = ControlItem.FieldBackgroundColor;
                }
                else
                {
                    base.BackColor = System.Drawing.SystemColors.InactiveCaption;
                }
            }
        }

        public bool HasError
        {
            get
            {
                if (_fieldControl != null)
                {
                    return _fieldControl.HasError;
                }
                return false;
            }
        }

        public string LabelText
        {
            // Returns an empty string when no child or no label exists.
            get
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    return FieldControl.LabelText;
                }
                return "";
            }
            set
            {
                // With a label, only its text changes. A picture item keeps its child and ignores
                // the text. In every other case the child is replaced by a static text control
                // that shows the value.
                if (FieldControl != null && FieldControl.Label != null)
                {
                    FieldControl.LabelText = value;
                    return;
                }
                else if (ControlItem != null && ControlItem.IsPicture)
                {
                    return;
                }
                ReleaseFieldControl();
                _fieldControl = new StaticTextFieldControl(value, ControlItem);
                _fieldControl.BorderStyle = BorderStyle.None;
                _fieldControl.Dock = DockStyle.Fill;
                _fieldControl.ExitField += FieldControl_ExitField;
                _fieldControl.Resized += FieldControl_Resized;
                _fieldControl.Clicked += FieldControl_Clicked;
                _fieldControl.MouseMoved += FieldControl_MouseMove;
                base.Controls.Add(_fieldControl);
                base.MinimumSize = new System.Drawing.Size(100, Constants.DEFAULTFIELDCONTROLHEIGHT);
            }
        }

        /// <summary>
        /// The getter falls back to 100 when no label exists. The setter always re-widens this
        /// control when a child exists: a TotalWidth of 250 gives a Width of 258.
        /// </summary>
        public int LabelWidth
        {
            get
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    return FieldControl.LabelWidth;
                }
                return 100;
            }
            set
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    _fieldControl.LabelWidth = value;
                }
                if (FieldControl != null)
                {
                    base.Width = _fieldControl.TotalWidth + 8;
                }
            }
        }

        /// <summary>
        /// False when no label exists. Setting it without a label does nothing.
        /// </summary>
        public bool LabelVisible
        {
            get
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    return FieldControl.Label.Visible;
                }
                return false;
            }
            set
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    FieldControl.Label.Visible = value;
                }
            }
        }

        /// <summary>
        /// Precedence is the ControlItem font, then the child's label font, then the default font
        /// of a fresh TextBox. The setter changes only the label, so the getter can keep returning
        /// the ControlItem font.
        /// </summary>
        public System.Drawing.Font LabelFont
        {
            get
            {
                if (ControlItem != null && ControlItem.LabelFont != null)
                {
                    return (System.Drawing.Font)ControlItem.LabelFont;
                }
                if (FieldControl != null && FieldControl.Label != null)
                {
                    return (System.Drawing.Font)FieldControl.Label.Font;
                }
                return (System.Drawing.Font)new TextBox().Font;
            }
            set
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    FieldControl.Label.Font = (System.Drawing.Font)value;
                }
            }
        }

        /// <summary>
        /// Black when no label exists. The setter is ignored without a label.
        /// </summary>
        public System.Drawing.Color LabelTextColor
        {
            get
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    return FieldControl.Label.ForeColor;
                }
                return System.Drawing.Color.Black;
            }
            set
            {
                if (FieldControl != null && FieldControl.Label != null)
                {
                    FieldControl.Label.ForeColor = (System.Drawing.Color)value;
                }
            }
        }

        /// <summary>
        /// Disposes the child and drops every stored reference, so Field, Relationship, Entity and
        /// ControlItem read null afterwards. FieldChanged subscribers and the four handler lists
        /// are kept.
        /// </summary>
        public void CleanUp()
        {
            ReleaseFieldControl();
            _fieldControl = null;
            _field = null;
            _relationship = null;
            _entity = null;
            _entitylist = null;
            _controlItem = null;
        }

        /// <summary>
        /// The order matters. The child's own CleanUp runs first, then the forwarding handlers are
        /// removed so the disposed child cannot call back, then it is detached from Controls and
        /// disposed. _fieldControl still points at the disposed child, so every caller either
        /// assigns a new child or nulls the field.
        /// </summary>
        private void ReleaseFieldControl()
        {
            if (FieldControl != null)
            {
                FieldControl.CleanUp();
                _fieldControl.Clicked -= FieldControl_Clicked;
                _fieldControl.MouseMoved -= FieldControl_MouseMove;
                _fieldControl.Resized -= FieldControl_Resized;
                _fieldControl.ExitField -= FieldControl_ExitField;
                base.Controls.Remove(_fieldControl);
                _fieldControl.Dispose();
            }
        }

        /// <summary>
        /// Does nothing when there is no child.
        /// </summary>
        public void PerformValidation()
        {
            if (FieldControl != null)
            {
                FieldControl.ValidateMe();
            }
        }

        /// <summary>
        /// Requires the input to be a NuPicklistControl with a PickListEditor. A duplicate, as
        /// judged by DoesPicklistContainValue, throws before anything is added. After the add, the
        /// editor's non-public LoadPickListEditor is called through reflection so the editor
        /// reloads its list.
        /// </summary>
        public void AddPickListItem(string picklistvalue)
        {
            PickListEditor editor = (PickListEditor)((NuPicklistControl)InputControl).Editor;
            // Values longer than 64 characters are cut to their first 64 before the duplicate
            // check; the loop body runs at most once. A 70-character value is stored as its first
            // 64 characters, and a 10-character value is stored unchanged.
            while (picklistvalue.Length > Math.Min(picklistvalue.Length, 64))
            {
                picklistvalue = picklistvalue.Substring(0, Math.Min(picklistvalue.Length, 64));
            }
            // The check uses the truncated value, which is also the value that gets stored.
            if (DoesPicklistContainValue(picklistvalue))
            {
                throw new Exception("The picklist value [" + picklistvalue + "] already exists.");
            }
            editor.PickList.Items.Add(new PickListItem(picklistvalue));
            typeof(PickListEditor).GetMethod("LoadPickListEditor", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.IgnoreCase).Invoke(editor, new object[0]);
        }

        public void RemovePickListItem(string picklistvalue)
        {
            // Items are matched by their string form, and a null argument is compared as an empty
            // string. Only the first match is removed, and when nothing matches the list is left
            // as it was and not reloaded.
            PickListEditor editor = (PickListEditor)((NuPicklistControl)InputControl).Editor;
            PickListItem pickListItem = null;
            foreach (PickListItem item in editor.PickList.Items)
            {
                if ((item.Value.ToString() ?? "") == (picklistvalue ?? ""))
                {
                    pickListItem = item;
                    break;
                }
            }
            if (pickListItem != null)
            {
                editor.PickList.Items.Remove(pickListItem);
                typeof(PickListEditor).GetMethod("LoadPickListEditor", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.IgnoreCase).Invoke(editor, new object[0]);
            }
        }

        /// <summary>
        /// Empties the item collection directly, without the reflective LoadPickListEditor call
        /// used by add and remove.
        /// </summary>
        public void ClearPickListItems()
        {
            PickListEditor editor = (PickListEditor)((NuPicklistControl)InputControl).Editor;
            editor.PickList.Items.Clear();
        }

        public string[] GetFullPickList
        {
            get
            {
                ArrayList arrayList = new ArrayList();
                // The cast runs before the null check, so a non-picklist input throws. A null
                // editor or list gives an empty array; otherwise the values come back as strings
                // in collection order.
                PickListEditor editor = (PickListEditor)((NuPicklistControl)InputControl).Editor;
                if (editor != null && editor.PickList != null)
                {
                    foreach (PickListItem item in editor.PickList.Items)
                    {
                        arrayList.Add(item.Value.ToString());
                    }
                }
                return (string[])arrayList.ToArray(typeof(string));
            }
        }

        /// <summary>
        /// A click on the child is raised as a single left-button MouseDown at (0, 0) on this
        /// control, so anything listening on this control's mouse events also sees clicks on the
        /// child.
        /// </summary>
        private void FieldControl_Clicked(object sender, System.EventArgs e)
        {
            OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
        }

        private void FieldControl_MouseMove(object sender, MouseEventArgs e)
        {
            // The child's MouseEventArgs are passed on unchanged, so the coordinates are those the
            // child reported.
            OnMouseMove(e);
        }

        private void FieldControl_Resized(object sender, System.EventArgs e)
        {
            // Width always follows the child: TotalWidth plus the 8 pixels of padding. Height
            // changes only when ControlItem is set, using the same picture and non-picture rule as
            // the ControlItem setter.
            base.Width = FieldControl.TotalWidth + 8;
            if (ControlItem != null)
            {
                if (Image == null)
                {
                    base.Height = ControlItem.FieldControlHeight;
                }
                else
                {
                    base.Height = FieldControl.TotalHeight;
                }
            }
        }

        private void FieldControl_ExitField(object sender, System.EventArgs e)
        {
            // Copying the delegate to a local keeps a concurrent unsubscribe between the null
            // check and the call from leaving a null. Subscribers receive this wrapper as the
            // sender and an empty EventArgs.
            FieldChangedEventHandler fieldChangedEvent = FieldChangedEvent;
            if (fieldChangedEvent != null)
            {
                fieldChangedEvent(this, new System.EventArgs());
            }
        }

        /// <summary>
        /// Disposes the designer container before the base class disposes the control itself.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// These starting sizes apply only until a setter creates a child. The child setters then
        /// replace the minimum height with Constants.DEFAULTFIELDCONTROLHEIGHT.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            base.SuspendLayout();
            base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.Margin = new Padding(0, 0, 0, 0);
            base.MinimumSize = new System.Drawing.Size(100, 26);
            base.Name = "ACTFieldControl";
            base.Size = new System.Drawing.Size(529, 30);
            base.ResumeLayout(false);
        }
    }
}
