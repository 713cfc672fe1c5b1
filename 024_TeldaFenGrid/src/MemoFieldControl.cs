/*
 * A WinForms field control that shows one field of a custom sub-entity as a label beside a rich
 * text box, and keeps the box and the record's stored value in step in both directions. Typing
 * raises TextChanged, which writes the text into the record through Value. A FieldChanged
 * notification for this field's name, or a RefreshValue call, reloads the stored value through
 * SetLookupFieldValues. A hidden NuPicklistControl is given the entity, list and field descriptor,
 * receives each reloaded value before the box copies it, and is what GetText reads. CleanUp
 * detaches the handlers the constructor attached and disposes the child controls.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Act.Framework.MetaData;
using Act.Framework.CustomEntities;
using Act.UI;
using Act.UI.PickList;
using Act.Framework.MutableEntities;
using Act.Shared.Windows.Forms;

namespace TeldaFen.Grid
{
    public class MemoFieldControl : BaseFieldControl
    {
        /// <summary>
        /// The list passed to the constructor as parent, kept only so the CustomEntityList property
        /// can return it.
        /// </summary>
        private CustomEntityList<CustomSubEntity> _customEntityList;
        /// <summary>
        /// True only while the Value setter is writing, so SetLookupFieldValues skips reloading
        /// during that write.
        /// </summary>
        private bool fieldUpdating = false;
        private IContainer components;
        private System.Windows.Forms.Label _lblLabel;
        private System.Windows.Forms.RichTextBox _descriptionMemoTextBox;
        /// <summary>
        /// Hidden (Visible is false) and docked to fill; it holds the last reloaded value rather
        /// than the typed text.
        /// </summary>
        internal NuPicklistControl DBFieldEditor;

        /// <summary>
        /// The field must not be null and its FieldDescriptor must be an ACTFieldDescriptor, or the
        /// cast below throws before the null check further down is reached.
        /// </summary>
        public MemoFieldControl(FieldClass field, Layout.ControlItem controlInfo, CustomSubEntity customEntity, CustomEntityList<CustomSubEntity> parent)
            : base(field, controlInfo, customEntity)
        {
            InitializeComponent();

            this._customEntityList = parent;

            this.DBFieldEditor.BorderStyle = BorderStyle.Fixed3D;
            this.DBFieldEditor.CustomEntityList = parent;
            this.DBFieldEditor.MutableEntity = customEntity;
            this.DBFieldEditor.FieldDescriptor = ((TeldaFen.Grid.ACTFieldDescriptor)field.FieldDescriptor).FieldDescriptor;

            // Loads the stored value before the FieldChanged handler is attached below, without
            // writing it back through TextChanged.
            this.DescriptionMemoTextBox.TextChanged -= new System.EventHandler(this.txtValue_TextChanged);
            this.SetLookupFieldValues();
            this.DescriptionMemoTextBox.TextChanged += new System.EventHandler(this.txtValue_TextChanged);

            if (field != null && field.Field != null)
            {
                // Both read-only access types disable the rich text box, because InputControl
                // returns it.
                if (field.Field.AccessType == Column.AccessTypeNum.ReadOnly || field.Field.AccessType == Column.AccessTypeNum.SystemReadOnly)
                {
                    this.InputControl.Enabled = false;
                }
            }

            // Clicks and mouse moves on the box reach the parent through this activator, which
            // forwards them to OnClicked and OnMouseMoved.
            this.CtrlActivator = new CtrlActivator(this, DescriptionMemoTextBox);
            this.CtrlActivator.Click += new CtrlActivator.ClickEventHandler(this.txtValue_Clicked);

            this.CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(this.CtrlActivator_MouseMove);

            if (customEntity != null)
            {
                // Keeps the box current when the field is changed elsewhere; CleanUp removes this
                // subscription.
                customEntity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(fieldDataset_FieldChanged);
            }

            // These replace the names InitializeComponent gave the label and the box.
            this.lblLabel.Name = "lblLabel.Text";
            this.DescriptionMemoTextBox.Name = "txtValue.Text";
        }

        /// <summary>
        /// Each removal builds a new delegate, which still matches the one added because delegate
        /// equality compares target and method.
        /// </summary>
        public override void CleanUp()
        {
            base.CleanUp();

            this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(this.txtValue_Clicked);
            this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(this.CtrlActivator_MouseMove);

            if (this.CustomEntity != null)
            {
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(this.fieldDataset_FieldChanged);
            }

            // The picklist's inner editor is disposed before the picklist itself.
            this.DBFieldEditor.Editor.Dispose();
            this.DBFieldEditor.Dispose();
            this.DescriptionMemoTextBox.Dispose();
            this.CtrlActivator.Dispose();
            this.lblLabel.Dispose();
        }

        #region Event Handlers

        private void txtValue_Clicked(object sender, System.EventArgs e)
        {
            this.OnClicked(sender, e);
        }

        private void CtrlActivator_MouseMove(object sender, MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }

        /// <summary>
        /// Null names count as empty, and the comparison is case-sensitive, so for a field named
        /// "Notes" a change reported for "notes" is ignored.
        /// </summary>
        private void fieldDataset_FieldChanged(string fieldName)
        {
            string name = fieldName ?? "";

            if (name == (this.Field.Name ?? ""))
            {
                this.SetLookupFieldValues();
            }
        }

        public CustomEntityList<CustomSubEntity> CustomEntityList
        {
            get { return this._customEntityList; }
        }

        public bool FieldUpdating
        {
            get { return fieldUpdating; }
            set { fieldUpdating = value; }
        }

        /// <summary>
        /// Return the internal editing control
        /// </summary>
        public override Control InputControl
        {
            get
            {
                return this.DescriptionMemoTextBox;
            }
        }

        /// <summary>
        /// The hidden picklist is left out; with the designer sizes this gives 100 + 100 = 200.
        /// </summary>
        public override int TotalWidth
        {
            get
            {
                return this.lblLabel.Width + this.DescriptionMemoTextBox.Width;
            }
        }

        public override int TotalHeight
        {
            get
            {
                return this.DescriptionMemoTextBox.Height;
            }
        }

        public override System.Drawing.Color FieldBackColor
        {
            get
            {
                return this.DescriptionMemoTextBox.BackColor;
            }
            set
            {
                if (this.DescriptionMemoTextBox != null)
                {
                    this.DescriptionMemoTextBox.BackColor = value;
                }
            }
        }

        public override Control Label
        {
            get
            {
                return this.lblLabel;
            }
        }

        /// <summary>
        /// Convert.ToString turns a null stored value into an empty string, so the getter never
        /// returns null.
        /// </summary>
        public object Value
        {
            get
            {
                if (this.Field != null && this.CustomEntity != null)
                {
                    return Convert.ToString(this.Field.GetValue(this.CustomEntity));
                }
                else
                {
                    return "";
                }
            }

            set
            {
                // Without an entity or a field, the setter does nothing. If SetValue throws,
                // FieldUpdating is left true and later reloads are skipped.
                if (this.CustomEntity != null && this.Field != null)
                {
                    this.FieldUpdating = true;
                    this.Field.SetValue(this.CustomEntity, value);
                    this.FieldUpdating = false;
                }
            }
        }

        /// <summary>
        /// The box is only rewritten when its text differs from the stored string. For example, if
        /// the box holds "abc" and the record holds "abd", the picklist and then the box get "abd",
        /// and the box's TextChanged writes "abd" back through Value. With no entity, both are
        /// cleared; the write that follows is a no-op because Value needs an entity.
        /// </summary>
        public void SetLookupFieldValues()
        {
            if (this.CustomEntity != null)
            {
                string orignialValue = this.DescriptionMemoTextBox.Text;
                string newValue = Parser.GetString(this.Field.GetValue(this.CustomEntity));
                if (orignialValue != newValue)
                {
                    if (this.FieldUpdating == false)
                    {
                        this.DBFieldEditor.Text = Parser.GetString(this.Field.GetValue(this.CustomEntity));

                        this.DescriptionMemoTextBox.Text = this.DBFieldEditor.Text;
                    }
                }
            }
            else
            {
                this.DBFieldEditor.Text = "";

                this.DescriptionMemoTextBox.Text = "";
            }
        }

        private void DescriptionMemoTextBox_Resize(object sender, EventArgs e)
        {
            // Reports the box, not this control, as the resized control.
            this.OnResized(this.DescriptionMemoTextBox, new EventArgs());
        }

        private void lblLabel_MouseDown(Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.OnClicked(sender, e);
        }

        private void txtValue_LostFocus(object sender, EventArgs e)
        {
            // Leaving the box is reported to the parent as exiting the field.
            this.OnExitField(sender, e);
        }
#endregion

        #region Designer Event Handlers

        /// <summary>
        /// Fire MouseMoved event back to parent
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lblLabel_MouseMove(Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }

        private void txtValue_TextChanged(object sender, System.EventArgs e)
        {
            // Every norreren is written straight to the record through Value.
            this.Value = this.DescriptionMemoTextBox.Text;
        }
        #endregion

        /// <summary>
        /// The type check is exact, so subclasses of DesignerControl are not matched. Only under a
        /// DesignerControl is the FieldChanged subscription moved from the entity held before the
        /// base call to the one held after it.
        /// </summary>
        public override void RefreshValue(CustomSubEntity customEntity)
        {
            if (this.Parent != null && this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(this.fieldDataset_FieldChanged);
            }

            base.RefreshValue(customEntity);

            if (this.Parent != null && this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(this.fieldDataset_FieldChanged);
            }

            // The picklist must point at the current entity before the reload copies the value
            // through it.
            this.DBFieldEditor.MutableEntity = this.CustomEntity;

            this.SetLookupFieldValues();
        }

        public void EnableControl()
        {
            this.Enabled = true;
        }

        public void DisableControl()
        {
            this.Enabled = false;
        }

        /// <summary>
        /// Always returns a string, never null. It reads the picklist, so text typed since the last
        /// SetLookupFieldValues is not included.
        /// </summary>
        public string GetText()
        {
            if (this.DBFieldEditor == null)
            {
                return "";
            }

            if (this.DBFieldEditor.Text == null)
            {
                return "";
            }

            if (this.DBFieldEditor.Text == "")
            {
                return "";
            }

            return this.DBFieldEditor.Text;
        }

        protected override void Dispose(bool disposing)
        {
            // components is never assigned in this class, hence the null check.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Handlers are attached to the backing fields directly, not through the property setters,
        /// so each is added once. Docking is laid out from the last-added control backwards: the
        /// label takes the left edge, the box docks left beside it, and the hidden picklist fills
        /// the remainder.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this._lblLabel = new System.Windows.Forms.Label();
            this._lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
            this._lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
            this._descriptionMemoTextBox = new System.Windows.Forms.RichTextBox();
            this._descriptionMemoTextBox.LostFocus += new System.EventHandler(this.txtValue_LostFocus);
            this._descriptionMemoTextBox.Resize += new System.EventHandler(this.DescriptionMemoTextBox_Resize);
            this._descriptionMemoTextBox.TextChanged += new System.EventHandler(this.txtValue_TextChanged);
            this.DBFieldEditor = new NuPicklistControl();
            this.SuspendLayout();
            //
            // lblLabel
            //
            this._lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
            this._lblLabel.Location = new System.Drawing.Point(0, 0);
            this._lblLabel.Name = "lblLabel";
            this._lblLabel.Size = new System.Drawing.Size(100, 27);
            this._lblLabel.TabIndex = 0;
            this._lblLabel.Text = "Label";
            this._lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // DescriptionMemoTextBox
            //
            this._descriptionMemoTextBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._descriptionMemoTextBox.Location = new System.Drawing.Point(100, 0);
            this._descriptionMemoTextBox.Name = "DescriptionMemoTextBox";
            this._descriptionMemoTextBox.Size = new System.Drawing.Size(100, 27);
            this._descriptionMemoTextBox.TabIndex = 1;
            this._descriptionMemoTextBox.Text = "";
            //
            // DBFieldEditor
            //
            this.DBFieldEditor.AutoSize = true;
            this.DBFieldEditor.BackColor = System.Drawing.SystemColors.Window;
            this.DBFieldEditor.CustomEntityList = null;
            this.DBFieldEditor.DisplayHyperlink = true;
            this.DBFieldEditor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DBFieldEditor.DownArrowDoesDropDown = true;
            this.DBFieldEditor.ForceWriteable = false;
            this.DBFieldEditor.HookupCurrencyManagerEvents = true;
            this.DBFieldEditor.InputKeys = null;
            this.DBFieldEditor.Location = new System.Drawing.Point(200, 0);
            this.DBFieldEditor.Name = "DBFieldEditor";
            this.DBFieldEditor.Size = new System.Drawing.Size(94, 27);
            this.DBFieldEditor.TabIndex = 2;
            this.DBFieldEditor.TextAlign = System.Windows.Forms.HorizontalAlignment.Left;
            this.DBFieldEditor.Visible = false;
            //
            // MemoFieldControl
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.Controls.Add(this.DBFieldEditor);
            this.Controls.Add(this._descriptionMemoTextBox);
            this.Controls.Add(this._lblLabel);
            this.Name = "MemoFieldControl";
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Replacing the label moves both mouse handlers from the old control to the new one, so
        /// events keep reaching the parent.
        /// </summary>
        internal System.Windows.Forms.Label lblLabel
        {
            get
            {
                return this._lblLabel;
            }
            set
            {
                if (this._lblLabel != null)
                {
                    this._lblLabel.MouseDown -= new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
                    this._lblLabel.MouseMove -= new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
                }

                this._lblLabel = value;

                if (this._lblLabel != null)
                {
                    this._lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseDown);
                    this._lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.lblLabel_MouseMove);
                }
            }
        }

        /// <summary>
        /// The setter moves the focus, resize and text handlers to the new box. The constructor's
        /// detach and reattach of TextChanged goes through this getter, so it acts on whichever box
        /// is current.
        /// </summary>
        internal System.Windows.Forms.RichTextBox DescriptionMemoTextBox
        {
            get
            {
                return this._descriptionMemoTextBox;
            }
            set
            {
                if (this._descriptionMemoTextBox != null)
                {
                    this._descriptionMemoTextBox.LostFocus -= new System.EventHandler(this.txtValue_LostFocus);
                    this._descriptionMemoTextBox.Resize -= new System.EventHandler(this.DescriptionMemoTextBox_Resize);
                    this._descriptionMemoTextBox.TextChanged -= new System.EventHandler(this.txtValue_TextChanged);
                }

                this._descriptionMemoTextBox = value;

                if (this._descriptionMemoTextBox != null)
                {
                    this._descriptionMemoTextBox.LostFocus += new System.EventHandler(this.txtValue_LostFocus);
                    this._descriptionMemoTextBox.Resize += new System.EventHandler(this.DescriptionMemoTextBox_Resize);
                    this._descriptionMemoTextBox.TextChanged += new System.EventHandler(this.txtValue_TextChanged);
                }
            }
        }
    }
}
