/*
 * Builds a grid field control made of a label, a picklist editor and a browse button, for a field
 * holding a file link. The constructor binds the editor to the entity, field descriptor and entity
 * list, disables input for Hidden or UpdateOnly fields, and subscribes to entity field changes and
 * to activator, editor and label events. CleanUp removes those subscriptions again.
 * Fields_FieldChanged and RefreshValue copy the stored field value into the editor. The button
 * picks a file and writes the prefixed path to both the editor and the entity through Value.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.ComponentModel;

using Act.Framework;
using Act.Framework.CustomEntities;
using Act.Framework.MutableEntities;
using Act.Framework.SyntaxParsers;
using Act.UI.PickList;
using Act.Shared.Windows.Forms;
using Act.UI.GroupCompanyPicker;

using TeldaFen.Grid.Layout;

namespace TeldaFen.Grid
{
    public partial class FileLinkFieldControl : BaseFieldControl
    {
        private CustomEntityList<CustomSubEntity> _customEntityList;

        #region Constructors

        public FileLinkFieldControl(FieldClass fieldClass, ControlItem itemDisplay, CustomSubEntity customEntity, CustomEntityList<CustomSubEntity> customEntityList)
            : base(fieldClass, itemDisplay, customEntity)
        {
            //
            // This call is required by the Windows Form Designer.
            //
            InitializeComponent();
            // Kept so the read-only CustomEntityList property can return the list passed in.
            _customEntityList = customEntityList;

            txtText.BorderStyle = BorderStyle.Fixed3D;
            txtText.CustomEntityList = customEntityList;
            txtText.MutableEntity = customEntity;
            txtText.FieldDescriptor = ((ACTFieldDescriptor)fieldClass.FieldDescriptor).FieldDescriptor;

            // Disable edit if 'Update Only'
            if (fieldClass != null)
            {
                if (fieldClass.Field != null)
                {
                    // Hidden and UpdateOnly both disable the editor. Disabling it also disables
                    // the browse button through the EnabledChanged handler.
                    if ((fieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.Hidden) || (fieldClass.Field.AccessType == Act.Framework.MetaData.Column.AccessTypeNum.UpdateOnly))
                    {
                        this.InputControl.Enabled = false;
                    }
                }
            }

            // Clicks and mouse moves on the editor reach the base class through this activator,
            // just as the label's events do.
            this.CtrlActivator = new CtrlActivator(this, this.txtText);
            this.txtText.Editor.Leave += new EventHandler(txtText_Leave);
            this.CtrlActivator.Click += new CtrlActivator.ClickEventHandler(CtrlActivator_Click);
            this.CtrlActivator.MouseMove += new CtrlActivator.MouseMoveEventHandler(CtrlActivator_MouseMove);
            if (customEntity != null)
            {
                // Keeps the editor in step when the entity's field is changed elsewhere. CleanUp
                // or RefreshValue must detach this handler, or the entity keeps a reference to
                // this control.
                customEntity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            }

            // These replace the design-time names set in InitializeComponent with names from
            // resources.
            this.btnExtra.Name = Resources.btnExtra;
            this.txtText.Name = Resources.txtText;
            this.lblLabel.Name = Resources.lblLabel;
        }

        #endregion

        #region Clean Up

        public override void CleanUp()
        {
            if (this.CustomEntity != null)
            {
                // Removing a freshly built delegate works because delegates compare equal when
                // they have the same target and method.
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            }
            base.CleanUp();
            this.txtText.Editor.Leave -= new EventHandler(txtText_Leave);
            this.CtrlActivator.Click -= new CtrlActivator.ClickEventHandler(CtrlActivator_Click);
            this.CtrlActivator.MouseMove -= new CtrlActivator.MouseMoveEventHandler(CtrlActivator_MouseMove);
        }

        #endregion

        #region Event Handlers

        private void CtrlActivator_Click(object sender, EventArgs e)
        {
            this.OnClicked(sender, e);
        }

        private void CtrlActivator_MouseMove(object sender, MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }

        private void txtText_Leave(object sender, EventArgs e)
        {
            this.OnExitField(sender, e);
        }

        #endregion

        public CustomEntityList<CustomSubEntity> CustomEntityList
        {
            get { return _customEntityList; }
        }

        public override Control InputControl
        {
            get { return this.txtText; }
        }

        private void Fields_FieldChanged(string propertyName)
        {
            // A null property name is treated as empty, so it matches only a field whose name is
            // null or empty.
            string changedName = propertyName ?? "";
            if (changedName == (Field.Name ?? ""))
            {
                this.txtText.Text = (string)Parser.GetString(Field.GetValue(this.CustomEntity));
            }
        }

        public object Value
        {
            get
            {
                // Without a field or an entity, the getter returns an empty string and the setter
                // does nothing.
                if ((Field != null) && (CustomEntity != null))
                {
                    // A null stored value comes back as an empty string, because
                    // Convert.ToString(object) returns that for null.
                    return Convert.ToString(Field.GetValue(CustomEntity));
                }
                else
                {
                    return "";
                }
            }
            set
            {
                if ((Field != null) && (CustomEntity != null))
                {
                    Field.SetValue(CustomEntity, value);
                }
            }
        }

        public override void RefreshValue(CustomSubEntity customEntity)
        {
            // In the designer, the handler is taken off the current entity before the base
            // refresh. Afterwards it is put on whatever CustomEntity refers to, so it follows any
            // entity swap made by the base.
            if (this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged -= new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            }
            base.RefreshValue(customEntity);
            if (this.Parent.GetType() == typeof(DesignerControl))
            {
                this.CustomEntity.Fields.FieldChanged += new MutableEntity.FieldCollection.FieldChangedHandler(Fields_FieldChanged);
            }
            // The editor is rebound and its text refreshed after the base call, so it shows the
            // current entity's value.
            this.txtText.MutableEntity = this.CustomEntity;
            this.txtText.Text = (string)Parser.GetString(Field.GetValue(this.CustomEntity));
        }

        public void EnableControl()
        {
            this.Enabled = true;
        }

        public void DisableControl()
        {
            this.Enabled = false;
        }

        #region Align Methods

        /// <summary>
        /// With the designer sizes, 50 for the label, 45 for the editor and 25 for the button give
        /// 120.
        /// </summary>
        public override int TotalWidth
        {
            get
            {
                int totalWidth = 0;

                totalWidth += this.lblLabel.Width;
                totalWidth += this.txtText.Width;
                totalWidth += this.btnExtra.Width;
                
                return totalWidth;
            }
        }

        public override int TotalHeight
        {
            get
            {
                return this.txtText.Height;
            }
        }

        public override Color FieldBackColor
        {            
            get
            {
                return this.txtText.BackColor;
            }
            set
            {
                if (txtText != null)
                {
                    this.txtText.BackColor = value;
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

        #endregion Align Methods

        #region Events

        private void txtText_BaseEditorControl_EnabledChanged(object sender, EventArgs e)
        {
            // The browse button follows the editor's enabled state, so a read-only field cannot be
            // changed through the file dialog.
            this.btnExtra.Enabled = this.txtText.Enabled;
        }

        private void txtText_BaseEditorControl_Resize(object sender, EventArgs e)
        {
            // The event reports the editor, not this control, as the resized control.
            this.OnResized(this.txtText, new EventArgs());
        }

        private void lblLabel_MouseDown(object sender, MouseEventArgs e)
        {
            this.OnClicked(sender, e);
        }

        private void lblLabel_MouseMove(object sender, MouseEventArgs e)
        {
            this.OnMouseMoved(sender, e);
        }

        private void btnExtra_Click(object sender, EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            string s = "";
            try
            {
                // The first seven characters are dropped before the directory is taken. If the
                // text is shorter than that, or the path is invalid, the exception is swallowed
                // and s stays empty.
                s = (string)Path.GetDirectoryName(txtText.TextBox.Text.Substring(7));
                // A directory that no longer exists is discarded, so the dialog never opens in a
                // missing folder.
                if (string.IsNullOrEmpty(s) | ! Directory.Exists(s))
                {
                    s = "";
                }
            }
            catch
            {
            }
            if (string.IsNullOrEmpty(s))
            {
                // With no usable directory in the current text, the dialog starts at the
                // MyComputer special folder.
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer);
            }
            else
            {
                ofd.InitialDirectory = s;
            }
            ofd.Filter = Resources.OpenFileDialogFilter;
            if (ofd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // The editor text and the entity field both get the same prefixed path. The editor
                // shows it at once, and Value stores it only when a field and an entity are
                // present.
                txtText.TextBoxBase.Text = Resources.FileLinkPrefix + ofd.FileName;
                this.Value = Resources.FileLinkPrefix + ofd.FileName;
            }
            ofd.Dispose();
        }

        #endregion
        
    }
}
