/*
 * Shows a label and a checkbox bound to one boolean field of a custom sub-entity in the grid. The
 * constructor sets up the label, the checkbox's field descriptor and entity list, disables input
 * for read-only or inaccessible fields, and forwards activator clicks and mouse moves to the base
 * events. Each change of Checked writes the value back to the field and raises the exit-field
 * event; RefreshValue reloads the value for a given entity. When the parent is a DesignerControl,
 * a FieldChanged subscription keeps the box in step with changes to that field, and CleanUp
 * detaches it along with the activator handlers.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Act.Framework.MutableEntities;
using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.Base;
using System.Runtime.CompilerServices;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
    public class CheckboxFieldControl : BaseFieldControl
    {
        public CheckboxFieldControl(FieldClass c, ControlItem e, CustomSubEntity f, CustomEntityList<CustomSubEntity> h)
            : base(c, e, f)
        {

            InitializeComponent();
            customEntityList = h;

            lblLabel.Text = c.DisplayName;

            chkCheckbox.CustomFieldDescriptor = c.FieldDescriptor;
            chkCheckbox.CustomEntityList = h;

            // Hands the initial sub-entity to the checkbox; RefreshValue makes the same call for
            // each later entity.
            chkCheckbox.SetPosition(f);

            if (c != null && c.Field != null)
            {
                // Only the checkbox is disabled here, so the label still forwards mouse events
                // while the value cannot be toggled.
                if (c.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly ||
                    c.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.NotAccessible)
                {
                    InputControl.Enabled = false;
                }
            }

            // The handlers attached to this activator are removed again in CleanUp.
            CtrlActivator = new CtrlActivator(this, this.chkCheckbox);

            CtrlActivator.Click += new CtrlActivator.ClickEventHandler(CtrlActivator_Click);
            CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(CtrlActivator_MouseMove);

            // The prefixes are fixed, so every instance of this control gets the same child names.
            lblLabel.Name = "lbl_" + "grid_checkboxfieldcontrol_";
            chkCheckbox.Name = "chk_" + "grid_checkboxfieldcontrol_";
        }

        /// <summary>
        /// Clean-Up event handler, release any listener, that you don't need.
        /// </summary>
        public override void CleanUp()
        {
            if (this.CustomEntity != null)
            {
                // Removing a handler that was never added has no effect, so this also holds for
                // instances whose parent is not a DesignerControl.
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(f_FieldChanged);
            }
            base.CleanUp();

            //
            // Always unsubscribe to events linked to the tile of element (from upper layout)
            //
            this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(CtrlActivator_Click);
            this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(CtrlActivator_MouseMove);
        }

        private void CtrlActivator_Click(object sender, EventArgs e)
        {
            OnClicked(sender, e);
        }

        private void CtrlActivator_MouseMove(object sender, MouseEventArgs e)
        {
            OnMouseMoved(sender, e);
        }

        private CustomEntityList<CustomSubEntity> customEntityList;
        public CustomEntityList<CustomSubEntity> CustomEntityList
        {
            get { return customEntityList; }
        }

        public override Control InputControl
        {
            get { return chkCheckbox; }
        }

        /// <summary>
        /// Width, including label sticked to left when appropiated
        /// </summary>
        public override int TotalWidth
        {
            get
            {
                // Label and checkbox are both docked left side by side; with the designer sizes
                // this gives 39 + 25 = 64, though AutoSize can change the checkbox width.
                return this.lblLabel.Width + this.chkCheckbox.Width;
            }
        }

        public override int TotalHeight
        {
            get
            {
                // The label is docked and fills the same height, so only the checkbox height
                // counts.
                return this.chkCheckbox.Height;
            }
        }

        /// <summary>
        /// BackColor that field has (acording to actual layout)
        /// </summary>
        public override Color FieldBackColor
        {
            get
            {
                return chkCheckbox.BackColor;
            }
            set
            {
                // Skips the assignment while the checkbox is not yet created.
                if (chkCheckbox != null)
                {
                    chkCheckbox.BackColor = value;
                }
            }
        }

        public override Control Label
        {
            get
            {
                return lblLabel;
            }
        }

        /// <summary>
        /// Wired to CheckedChanged, so it runs on every change of Checked, including those made by
        /// f_FieldChanged, RefreshValue, CheckControl and UnCheckControl; each one writes to the
        /// field and raises the exit-field event.
        /// </summary>
        private void chkCheckbox_Validated(object sender, EventArgs e)
        {
            Field.SetValue(this.CustomEntity, this.chkCheckbox.Checked);
            OnExitField(sender, e);
        }

        private void chkCheckbox_Resize(object sender, EventArgs e)
        {
            OnResized(chkCheckbox, new EventArgs());
        }

        private void chkCheckbox_MouseDown(object sender, MouseEventArgs e)
        {
            OnClicked(sender, e);
        }

        private void chkCheckbox_MouseMove(object sender, MouseEventArgs e)
        {
            OnMouseMoved(sender, e);
        }

        private void f_FieldChanged(string s)
        {
            // A null name and a null Field.Name both become empty strings and so count as a match.
            string smember = s ?? "";

            if (smember == (Field.Name ?? ""))
            {
                this.chkCheckbox.Checked = Parser.GetBoolValue(Field.GetValue(this.CustomEntity));
            }
        }

        public override void RefreshValue(CustomSubEntity t)
        {
            // Detaches from the current entity before the base refresh and reattaches afterwards,
            // so that if the base replaces CustomEntity the handler moves to the new entity.
            if (this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(f_FieldChanged);
            }

            base.RefreshValue(t);

            if (this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(f_FieldChanged);
            }

            chkCheckbox.SetPosition(t);
            // Converts the stored field value to a bool; if this changes Checked, the
            // CheckedChanged handler writes it straight back to the field.
            this.chkCheckbox.Checked = Parser.GetBoolValue(Field.GetValue(this.CustomEntity));
        }

        public void EnableControl()
        {
            // Affects the whole control, label included, unlike the access check in the
            // constructor.
            this.Enabled = true;
        }

        public void DisableControl()
        {
            this.Enabled = false;
        }

        public void CheckControl()
        {
            // This goes through CheckedChanged, so the field is updated too.
            this.chkCheckbox.Checked = true;
        }

        public void UnCheckControl()
        {
            this.chkCheckbox.Checked = false;
        }

        public bool GetCheckedValue()
        {
            // Reads the on-screen state, not the stored field value.
            return this.chkCheckbox.Checked;
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label _lblLabel;
        private TeldaFen.Grid.ContactCheckBox _chkCheckbox;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Contained components are released only on an explicit dispose, not from a finalizer.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Assigns the backing fields directly, so the handlers are added here instead of by the
        /// property setters; label mouse events reuse the checkbox handlers, so a press on the
        /// label counts as a click on the field.
        /// </summary>
        private void InitializeComponent()
        {
            this._lblLabel = new System.Windows.Forms.Label();
            this._lblLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.chkCheckbox_MouseDown);
            this._lblLabel.MouseMove += new System.Windows.Forms.MouseEventHandler(this.chkCheckbox_MouseMove);
            this._chkCheckbox = new TeldaFen.Grid.ContactCheckBox();
            this._chkCheckbox.CheckedChanged += new System.EventHandler(this.chkCheckbox_Validated);
            this._chkCheckbox.Resize += new System.EventHandler(this.chkCheckbox_Resize);
            this.SuspendLayout();
            // 
            // lblLabel
            // 
            this._lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
            this._lblLabel.Location = new System.Drawing.Point(0, 0);
            this._lblLabel.Name = "lblLabel";
            this._lblLabel.Size = new System.Drawing.Size(39, 27);
            this._lblLabel.TabIndex = 0;
            this._lblLabel.Text = "Label";
            this._lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkCheckbox
            // 
            this._chkCheckbox.AutoSize = true;
            this._chkCheckbox.BackColor = System.Drawing.Color.Transparent;
            this._chkCheckbox.CustomEntityList = null;
            this._chkCheckbox.Dock = System.Windows.Forms.DockStyle.Left;
            this._chkCheckbox.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._chkCheckbox.Location = new System.Drawing.Point(39, 0);
            this._chkCheckbox.Name = "chkCheckbox";
            this._chkCheckbox.Size = new System.Drawing.Size(25, 27);
            this._chkCheckbox.TabIndex = 1;
            this._chkCheckbox.UseVisualStyleBackColor = false;
            // 
            // CheckboxFieldControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Controls.Add(this._chkCheckbox);
            this.Controls.Add(this._lblLabel);
            this.Name = "CheckboxFieldControl";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.Label lblLabel
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _lblLabel; }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Moves both mouse handlers from the old label to the new one, so a replaced label
                // keeps no stale subscriptions; the accessors lock on this instance.
                if (_lblLabel != null)
                {
                    _lblLabel.MouseDown -= new MouseEventHandler(chkCheckbox_MouseDown);
                    _lblLabel.MouseMove -= new MouseEventHandler(chkCheckbox_MouseMove);
                }

                _lblLabel = value;
                if (_lblLabel != null)
                {
                    _lblLabel.MouseDown += new MouseEventHandler(chkCheckbox_MouseDown);
                    _lblLabel.MouseMove += new MouseEventHandler(chkCheckbox_MouseMove);
                }
            }
        }

        internal TeldaFen.Grid.ContactCheckBox chkCheckbox
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get { return _chkCheckbox; }

            [MethodImpl(MethodImplOptions.Synchronized)]

            set
            {
                // Moves the CheckedChanged and Resize handlers to the new checkbox, so write-back
                // and resize notifications follow whichever instance is current.
                if (_chkCheckbox != null)
                {
                    _chkCheckbox.CheckedChanged -= new EventHandler(chkCheckbox_Validated);
                    _chkCheckbox.Resize -= new EventHandler(chkCheckbox_Resize);
                }

                _chkCheckbox = value;
                if (_chkCheckbox != null)
                {
                    _chkCheckbox.CheckedChanged += new EventHandler(chkCheckbox_Validated);
                    _chkCheckbox.Resize += new EventHandler(chkCheckbox_Resize);
                }
            }
        }
        #endregion
    }
}
