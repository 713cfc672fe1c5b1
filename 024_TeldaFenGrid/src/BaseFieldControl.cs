/*
 * Provides the base Windows Forms user control for one field cell in a layout, bound to either a
 * field or a relationship, plus its layout item and custom sub-entity. Subclasses supply the label
 * and input controls through virtual members. This base derives label text, widths and heights
 * from whatever they return, and falls back to defaults when they return null. It classifies the
 * bound field into a FieldTypes value and re-raises click, mouse, resize and exit notifications as
 * its own events. It also tracks an error state shown through an ErrorProvider, raising Resized
 * and then ErrorRaised or ErrorCleared whenever that state changes.
 */
using System;
using System.Drawing;
using Act.Framework;
using Act.Shared.Data;
using System.Windows.Forms;
using System.ComponentModel;
using Act.Framework.Listing;
using Act.Framework.Querying;
using Act.Framework.Security;
using Act.Framework.Recurrence;
using TeldaFen.Grid.Layout;
using Act.Framework.CustomEntities;
using TeldaFen.Grid.Layout.UI;


namespace TeldaFen.Grid
{
    public partial class BaseFieldControl : System.Windows.Forms.UserControl
    {
        // Private Members
        private Relationship _Relationship;
        private ControlItem _ControlItem;
        private CustomSubEntity _CustomEntity;
        /// <summary>
        /// Changed only by SetError and ClearError, and read back through HasError.
        /// </summary>
        private bool _HasError;
        
        // Protected
        protected MetaDataManager _MetadataManager;
        /// <summary>
        /// CleanUp calls Dispose on this directly, so it has to be assigned before CleanUp runs.
        /// </summary>
        protected CtrlActivator CtrlActivator;

        // Designer
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Created in InitializeComponent inside the components container, so disposing components
        /// also disposes it.
        /// </summary>
        internal ErrorProvider _ErrorProvider;

        // Events
        public event ResizedEventHandler Resized;
        public event ExitFieldEventHandler ExitField;
        public event ClickedEventHandler Clicked;
        public event MouseMovedEventHandler MouseMoved;
        public event ErrorRaisedEventHandler ErrorRaised;
        public event ErrorClearedEventHandler ErrorCleared;

        /// <summary>
        /// The explicit numbers fix each member's integer value, so casting to or from int gives
        /// the same result whatever order members are listed in.
        /// </summary>
        public enum FieldTypes : int
        {
            Text = 0,
            Lookup = 1,
            Memo = 2,
            Checkbox = 3,
            Contact = 4,
            Company = 5,
            RecordManager = 6,
            Group = 7,
            StaticPicture = 8,
            Activity = 9,
            Opportunity = 10,
            History = 11
        }

        public BaseFieldControl()
        {
            InitializeComponent();
        }


        /// <summary>
        /// Builds a control for a field, which leaves Relationship null.
        /// </summary>
        public BaseFieldControl(FieldClass field, ControlItem ctrlItem, CustomSubEntity customEntity)
        {
            InitializeComponent();
            _Field = field;
            _ControlItem = ctrlItem;
            _CustomEntity = customEntity;
        }

        /// <summary>
        /// Builds a control for a relationship, which leaves Field null, so FieldType reports Text
        /// for it.
        /// </summary>
        public BaseFieldControl(Relationship relationship, ControlItem ctrlItem, CustomSubEntity customEntity)
        {
            InitializeComponent();
            _Relationship = relationship;
            _ControlItem = ctrlItem;
            _CustomEntity = customEntity;
        }

        public MetaDataManager MetadataManager
        {
            get
            {
                // With no explicit manager, it reads the one on the owning screen, which requires
                // ControlItem and its Screen to be set. Assigning null brings this fallback back.
                if (_MetadataManager == null)
                {
                    return ControlItem.Screen.MetadataManager;
                }
                else
                {
                    return _MetadataManager;
                }
            }
            set
            {
                _MetadataManager = value;
            }
        }

        public virtual void CleanUp()
        {
            CtrlActivator.Dispose();
        }

        // Public Properties
        public FieldClass Field
        {
            get
            {
                return _Field;
            }
        }

        public Relationship Relationship
        {
            get
            {
                return _Relationship;
            }
        }

        public virtual ControlItem ControlItem
        {
            get
            {
                return _ControlItem;
            }
            set
            {
                _ControlItem = value;
            }
        }

        public CustomSubEntity CustomEntity
        {
            get
            {
                return _CustomEntity;
            }
            set
            {
                _CustomEntity = value;
            }
        }

        /// <summary>
        /// The tests run top to bottom and the first match wins. A field matching none of them, or
        /// a null Field, becomes Text.
        /// </summary>
        public FieldTypes FieldType
        {
            get
            {
                if (Field is null)
                {
                    return FieldTypes.Text;
                }
                else if (Field.IsActivityField)
                {
                    return FieldTypes.Activity;
                }
                else if (Field.get_IsFieldType(Common.G("B7")))
                {
                    return FieldTypes.Opportunity;
                }
                else if (Field.get_IsFieldType(Common.G("A7")))
                {
                    return FieldTypes.Contact;
                }
                else if (Field.get_IsFieldType(Common.G("B1")))
                {
                    return FieldTypes.Company;
                }
                else if (Field.get_IsFieldType(Common.G("AD")))
                {
                    return FieldTypes.Group;
                }
                else if (Field.IsLookupField)
                {
                    return FieldTypes.Lookup;
                }
                else if (Field.IsMemoField)
                {
                    return FieldTypes.Memo;
                }
                else if (Field.IsBooleanField)
                {
                    return FieldTypes.Checkbox;
                }
                else if (Field.DisplayName == Common.G("27BE3"))
                {
                    return FieldTypes.RecordManager;
                }
                else if (Field.IsContactField)
                {
                    return FieldTypes.Contact;
                }
                else if (Field.IsCompanyField)
                {
                    return FieldTypes.Company;
                }
                else if (Field.IsGroupField)
                {
                    return FieldTypes.Group;
                }
                else if (Field.IsOpportunityField)
                {
                    return FieldTypes.Opportunity;
                }
                else
                {
                    return FieldTypes.Text;
                }
            }
        }


        // Event handlers
        public void OnClicked(object sender, System.EventArgs e)
        {
            // Raises the event only when it has subscribers, because invoking a null delegate
            // would throw.
            if (Clicked is object)
            {
                this.Clicked(sender, e);
            }
        }

        public void OnMouseMoved(object sender, System.EventArgs e)
        {
            if (MouseMoved is object)
            {
                // The cast requires e to be a MouseEventArgs at run time. Other EventArgs throw
                // InvalidCastException here, while no subscribers means no cast at all.
                this.MouseMoved(sender, (MouseEventArgs)e);
            }
        }

        public void OnResized(object sender, System.EventArgs e)
        {
            if (Resized is object)
            {
                this.Resized(sender, e);
            }
        }

        public void OnExitField(object sender, System.EventArgs e)
        {
            if (ExitField is object)
            {
                this.ExitField(sender, e);
            }
        }

        /// <summary>
        /// The base has no input control, so TotalHeight falls back to the default height unless a
        /// subclass overrides this.
        /// </summary>
        public virtual Control InputControl
        {
            get
            {
                return null;
            }
        }

        public virtual string LabelText
        {
            get
            {
                // Label is null in the base class, so the getter returns an empty string and the
                // setter does nothing until a subclass supplies a label.
                if (Label is object)
                {
                    return Label.Text;
                }

                return "";
            }
            set
            {
                if (Label is object)
                {
                    Label.Text = value;
                }
            }
        }

        public virtual int LabelWidth
        {
            get
            {
                if (Label is object)
                {
                    return Label.Width;
                }
                else
                {
                    // Reports a width of 100 when there is no label. The setter is then ignored,
                    // so reading back after setting still gives 100.
                    return 100;
                }
            }
            set
            {
                if (Label is object)
                {
                    Label.Width = value;
                }
            }
        }

        public virtual Control Label
        {
            get
            {
                return null;
            }
        }

        public virtual int TotalWidth
        {
            get
            {
                return Constants.DEFAULTFIELDCONTROLWIDTH;
            }
        }

        public virtual int TotalHeight
        {
            get
            {
                // Follows the input control, so a subclass whose input control is 60 pixels tall
                // reports a TotalHeight of 60 rather than the default constant.
                if (InputControl is object)
                {
                    return InputControl.Height;
                }
                return Constants.DEFAULTFIELDCONTROLHEIGHT;
            }
        }

        public virtual System.Drawing.Color FieldBackColor
        {
            get
            {
                return default;
            }
            set
            {
            }
        }


        // Methods
        public virtual void ValidateMe()
        {
        }

        /// <summary>
        /// The base version only replaces the stored entity. Overrides that display a value can
        /// call it to keep CustomEntity current.
        /// </summary>
        public virtual void RefreshValue(CustomSubEntity customEntity)
        {
            CustomEntity = customEntity;
        }

        public void SetError(Control control, string message)
        {
            // The flag is set before Resized and ErrorRaised fire, so their handlers already see
            // HasError as true. The provider message is attached last.
            _HasError = true;
            this.OnResized(this, new EventArgs());
            if (ErrorRaised is object)
            {
                this.ErrorRaised(this, new System.EventArgs());
            }
            _ErrorProvider.SetError(control, message);
        }

        public void ClearError()
        {
            _HasError = false;
            // Resized fires on clearing as well as on setting, so layout handlers are notified of
            // both changes in error state.
            this.OnResized(this, new EventArgs());
            if (ErrorCleared is object)
            {
                this.ErrorCleared(this, new System.EventArgs());
            }
            // Clear removes every error this provider holds, not just the one for the control
            // passed to SetError.
            _ErrorProvider.Clear();
        }

        public bool HasError
        {
            get
            {
                return _HasError;
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes the base Dispose run even when disposing the designer
            // container throws.
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            _ErrorProvider = new ErrorProvider(components);
            ((System.ComponentModel.ISupportInitialize)_ErrorProvider).BeginInit();
            SuspendLayout();
            // 
            // _ErrorProvider
            // 
            _ErrorProvider.ContainerControl = this;
            // 
            // BaseFieldControl
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Name = Common.G("2DAC");
            Size = new Size(303, 27);
            ((System.ComponentModel.ISupportInitialize)_ErrorProvider).EndInit();
            ResumeLayout(false);
        }

    }
}
