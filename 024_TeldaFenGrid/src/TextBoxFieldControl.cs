/*
 * A labelled entry field for one field of a CustomSubEntity in a grid layout: a Label docked left
 * next to a NuPicklistControl editor. The constructor builds both child controls, binds the editor
 * to the entity, its field descriptor and the entity list, disables input for read-only or system
 * fields, and wires the event handlers. Edited text goes back to the entity when the editor loses
 * focus, and changes made to the entity come back into the editor through Fields_FieldChanged.
 * Validation runs on the editor's Validating event and reports the first problem through SetError.
 * CleanUp removes the handlers the constructor added and disposes the editor.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using DevExpress.XtraGrid.Columns;
using Microsoft.Practices.Unity;
using Act.Framework.ComponentModel;
using Act.Framework.CustomEntities;
using Act.Framework.Database;
using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
    public class TextBoxFieldControl : BaseFieldControl
    {
        /// <summary>
        /// Kept only so the CustomEntityList property can return it; the constructor hands the same
        /// list to the editor.
        /// </summary>
        private CustomEntityList<CustomSubEntity> _customEntityList;
        /// <summary>
        /// Disposed in Dispose only when disposing and only if it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label _lblLabel;
        private NuPicklistControl _txtText;
        ///<summary>General clean up</summary>
        public override void CleanUp()
        {
            base.CleanUp();
            // Same null test the constructor used when subscribing, so the handler is removed
            // exactly when it was added and no longer writes into the editor disposed below.
            if( CustomEntity != null )
                CustomEntity.Fields.FieldChanged -= new Act.Framework.MutableEntities.MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            txtText.Editor.Leave -= this.OnTextBoxExit;
            this.CtrlActivator.Click -= OnBaseFieldControlClick;
            this.CtrlActivator.MouseMove -= OnMouseMove;
            // The editor is disposed only after its Leave handler has been detached.
            txtText.Dispose();
        }
        /// <summary>
        /// Relays a click seen by CtrlActivator as this field's click.
        /// </summary>
        private void OnBaseFieldControlClick(object sender, EventArgs e)
        {
            this.OnClicked(sender, e);
        }
        /// <summary>
        /// Relays mouse movement seen by CtrlActivator through OnMouseMoved.
        /// </summary>
        private void OnMouseMove(object sender, MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }
        /// <summary>
        /// Creates the label and editor through the lblLabel and txtText properties, so their
        /// setters attach the mouse, resize and validating handlers as each control is assigned.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            lblLabel = new System.Windows.Forms.Label();
            txtText = new NuPicklistControl();
            this.SuspendLayout();
            // 
            // lblLabel
            // 
            lblLabel.Dock = System.Windows.Forms.DockStyle.Left;
            lblLabel.Location = new System.Drawing.Point(0, 0);
            lblLabel.Name = Lookups.TextBoxFieldControl_LabelName;
            lblLabel.Size = new System.Drawing.Size(50, 21);
            lblLabel.TabIndex = 0;
            lblLabel.Text = GetText(20997);
            lblLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtText
            // 
            this.txtText.AutoSize = true;
            this.txtText.BackColor = System.Drawing.SystemColors.Window;
            this.txtText.CustomEntityList = null;
            this.txtText.DisplayHyperlink = true;
            this.txtText.Dock = System.Windows.Forms.DockStyle.Left;
            this.txtText.DownArrowDoesDropDown = true;
            this.txtText.ForceWriteable = false;
            this.txtText.HookupCurrencyManagerEvents = true;
            this.txtText.InputKeys = null;
            this.txtText.Location = new System.Drawing.Point(0, 0);
            this.txtText.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.txtText.Name = Lookups.TextBoxFieldControl_TextName;
            this.txtText.Size = new System.Drawing.Size(45, 27);
            this.txtText.TabIndex = 2;
            this.txtText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left;

            // 
            // TextBoxFieldControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);

            this.Controls.Add(this.txtText);
            this.Controls.Add(this.lblLabel);
            this.Name = Lookups.TextBoxFieldControl_ControlName;
            this.ResumeLayout(false);
        }
        #region Methods
        /// <summary>
        /// Handle exiting event
        /// </summary>
        private void OnTextBoxExit(System.Object sender, EventArgs e)
        {
            // The value is written before OnExitField, so exit listeners see the entity already
            // updated; if SetValue throws, the exception is ignored and the exit is still
            // reported.
            try
            {
                this.Field.SetValue(this.CustomEntity, this.InputControl.Text);
            }
            catch ( Exception )
            {
            }
            OnExitField(sender, e);
        }
        #endregion
        public CustomEntityList<CustomSubEntity> CustomEntityList
        {
            get { return _customEntityList; }
        }
        /// <summary>
        /// InitializeComponent must run first, because every later step uses txtText or lblLabel.
        /// </summary>
        public TextBoxFieldControl(FieldClass fieldClass, ControlItem controlItem, CustomSubEntity CustomEntity, CustomEntityList<CustomSubEntity> CustomEntityList) :
            base(fieldClass, controlItem, CustomEntity)
        {
            InitializeComponent();

            _customEntityList = CustomEntityList;
            this.txtText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.txtText.CustomEntityList = CustomEntityList;
            this.txtText.MutableEntity = CustomEntity;
            this.txtText.FieldDescriptor = ((ACTFieldDescriptor)fieldClass.FieldDescriptor).FieldDescriptor;

            // Disable Control
            if (fieldClass != null && fieldClass.Field != null)
                if (fieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.ReadOnly || fieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.System)
                    this.InputControl.Enabled = false;
            // Created once the editor exists, so clicks and mouse moves on it are raised as this
            // control's events.
            this.CtrlActivator = new CtrlActivator(this, this.txtText);
            // Leaving the inner editor, not the wrapper control, is what commits the text.
            this.txtText.Editor.Leave += new System.EventHandler(this.OnTextBoxExit);
            this.CtrlActivator.Click += new CtrlActivator.ClickEventHandler(OnBaseFieldControlClick);
            this.CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(OnMouseMove);
            if( CustomEntity != null )
                CustomEntity.Fields.FieldChanged += new Act.Framework.MutableEntities.MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            lblLabel.Name = Lookups.TextBoxFieldControl_LabelName;
            txtText.Name = Lookups.TextBoxFieldControl_TextName;
        }

        /// <summary>
        /// Ignores changes to other fields; null names on either side compare as empty strings.
        /// Date and time types and all other types are handled the same way, by converting the
        /// entity's current value with Parser.GetString.
        /// </summary>
        void Fields_FieldChanged(string FieldName)
        {
            if ((FieldName ?? "") != (Field.Name ?? ""))
                return;
            switch(Field.ACTFieldType)
            {
                case FieldDataTypes.DateTime:
                case FieldDataTypes.Time:
                case FieldDataTypes.Date:
                    txtText.Text = Parser.GetString(Field.GetValue(CustomEntity));
                    break;
                default:
                    txtText.Text = Parser.GetString(Field.GetValue(CustomEntity));
                    break;
            }
        }

        public override System.Windows.Forms.Control InputControl
        {
            get { return txtText; }
        }
        public override int TotalWidth
        {
            // Label plus editor width, e.g. 50 + 45 = 95 with the initial sizes; the second
            // argument to Parser.GetIntValue is 50 while HasError is set and 0 otherwise.
            get { return Parser.GetIntValue(lblLabel.Width + txtText.Width, HasError ? 50 : 0); }
        }
        public override int TotalHeight
        {
            get { return txtText.Height; }
        }
        public override Color FieldBackColor
        {
            get { return this.txtText.BackColor; }
            set 
            { 
                // Skips the update when the editor is not assigned; an exception from setting the
                // colour is ignored.
                if (this.txtText != null) 
                    try 
                    { 
                        this.txtText.BackColor = value; 
                    } 
                    catch { } 
            }
        }
        public override System.Windows.Forms.Control Label
        {
            get { return lblLabel; }
        }

        #region Control Events
        private void OnTextBoxControl_Resize(object sender, EventArgs e)
        {
            // Reports the editor's resize as this field's resize.
            OnResized(this.txtText, new System.EventArgs());
        }
        private void OnMouseDown(object sender, MouseEventArgs e)
        {
            this.OnClicked(sender, e);
            // After raising the field click, also runs the Control.OnMouseDown logic for this
            // control.
            base.OnMouseDown(e);
        }
        private void OnControlMouseMove(object sender, MouseEventArgs e)
        {
            OnMouseMoved(sender, e);
        }
        private void OnPickListValidating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Runs on the editor's Validating event, wired in the txtText setter.
            this.ValidateMe();
        }
        #endregion
        #region Others
        /// <summary>
        /// Returns at once without a field; otherwise clears any earlier error and stops at the
        /// first failing check, so at most one error is shown. Any exception during the checks is
        /// ignored.
        /// </summary>
        public override void ValidateMe()
        {
            try
            {
                if (this.Field == null || this.Field.Field == null)
                    return;
                else
                    ClearError();

                //ERROR CHECK
                //1. if not allow empty, and there is no data: error, return false
                if (!this.Field.Field.AllowEmpty && string.IsNullOrEmpty(this.txtText.Text))
                {
                    // The required check reads txtText.Text, while the type checks below read
                    // txtText.TextBox.Text.
                    this.SetError(this.txtText, (string)GetText(20838));
                    return;
                }
                //2. if data type is wrong: error return false
                switch (this.Field.ACTFieldType)
                {
                    case FieldDataTypes.DoubleNumber:
                    case FieldDataTypes.Money:
                    case FieldDataTypes.WholeNumber:

                        // A blank numeric entry is replaced with "0" and passes, so a blank Money
                        // field ends up showing 0.
                        if (string.IsNullOrEmpty(this.txtText.TextBox.Text))
                            this.txtText.TextBox.Text = "0";
                        if (!Parser.IsNumeric(this.txtText.TextBox.Text))
                        {
                            this.SetError(this.txtText, (string)GetText(20884));
                            return;
                        }
                        break;
                    case FieldDataTypes.DateTime:
                        // A blank date is accepted; only non-empty text has to parse.
                        if (!string.IsNullOrEmpty(this.txtText.TextBox.Text) && !IsDateTimeOk())
                        {
                            this.SetError(this.txtText, (string)GetText(20962));
                            return;
                        }
                        break;
                    case FieldDataTypes.Text:
                        //4. check the PickList Required and Limit_list
                        if (this.Field.HasDropdown && ((PickListAttribute)this.Field.DropdownAttribute).IsLimitToList && this.txtText.TextBox.Text.Length > 0)
                        {
                            bool IsListed = false;
                            // Multi-value entries are separated by ';' and each part is checked
                            // alone, trimmed and compared without regard to case: "Red; blue"
                            // passes if the list holds "red" and "Blue". A trailing ';' yields an
                            // empty part, which passes only if the list holds an empty value.
                            foreach (string str in this.txtText.TextBox.Text.Split(';'))
                            {
                                // The picklist is fetched again for each part of the entry.
                                foreach (Act.Framework.PickLists.PickListItem item in MetadataManager.ActFwk.PickLists.GetPickList(((ACTFieldDescriptor)this.Field.FieldDescriptor).FieldDescriptor).Items)
                                {
                                    if ((Parser.GetString(item.Value).ToLower() == str.ToLower().Trim()))
                                    {
                                        IsListed = true;
                                        break;
                                    }
                                }
                                if (!IsListed)
                                {
                                    this.SetError(this.txtText, (string)GetText(21020));
                                    return;
                                }
                                // Reset so the next part has to find its own match.
                                IsListed = false;
                            }
                        }
                        break;
                    default:
                        break;
                }
            }
            catch { }
        }
        public void EnableControl()
        {
            // Sets Enabled on the whole field control, not only the editor.
            this.Enabled = true;
        }
        public void DisableControl()
        {
            this.Enabled = false;
        }
        public String GetText()
        {
            // Returns an empty string when there is no editor or its text is null, otherwise the
            // editor text.
            if (this.txtText == null || this.txtText.Text == null || this.txtText.Text == "")
                return "";
            else
                return this.txtText.Text;
        }
        #endregion
        protected override void Dispose(bool disposing)
        {
            // Only the Click handler is detached here; CleanUp removes the other handlers.
            if (this.CtrlActivator != null)
                this.CtrlActivator.Click -= OnBaseFieldControlClick;
            if (disposing)
                if (this.components != null)
                    this.components.Dispose();
            base.Dispose(disposing);
        }
        #region ctr properties
        /// <summary>
        /// The setter moves the mouse handlers from the old label to the new one, so replacing the
        /// label neither leaves handlers on the old control nor attaches them twice. Synchronized
        /// makes both accessors lock on this instance.
        /// </summary>
        internal System.Windows.Forms.Label lblLabel
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _lblLabel;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_lblLabel != null)
                {
                    _lblLabel.MouseDown -= OnMouseDown;
                    _lblLabel.MouseMove -= OnControlMouseMove;
                }
                _lblLabel = value;
                if (_lblLabel != null)
                {
                    _lblLabel.MouseDown += OnMouseDown;
                    _lblLabel.MouseMove += OnControlMouseMove;
                }
            }
        }
        /// <summary>
        /// Same swap as lblLabel, for the editor's Resize, MouseDown and Validating handlers.
        /// </summary>
        internal NuPicklistControl txtText
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _txtText;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_txtText != null)
                {
                    _txtText.Resize -= new System.EventHandler(OnTextBoxControl_Resize);
                    _txtText.MouseDown -= OnMouseDown;
                    _txtText.Validating -= OnPickListValidating;
                }
                _txtText = value;
                if (_txtText != null)
                {
                    _txtText.Resize += new System.EventHandler(OnTextBoxControl_Resize);
                    _txtText.MouseDown += OnMouseDown;
                    _txtText.Validating += OnPickListValidating;
                }
            }
        }
        #endregion
        #region Special Date/Time/Numeric Validating Functions
        /// <summary>
        /// If field type is datetime, we have to explicitly check that the text 
        /// parses as a date/time.
        /// </summary>
        private bool IsDateTimeOk()
        {
            System.DateTime dt;
            // Uses DateTime.TryParse with the current culture; only success matters and the parsed
            // value is discarded.
            return System.DateTime.TryParse(this.txtText.TextBox.Text, out dt);
        }
        #endregion
    }
}
