using System;
using System.ComponentModel;
using System.Windows.Forms;
using Norreren.CommandManagement;
using Norreren.SalesCloser.Shared;

namespace Norreren.SalesCloser.WinUI.BaseForms
{
    /// <summary>
    /// Base of the dialogs that edit data: an OK and a Cancel button in a panel at the bottom, an
    /// error provider for the fields, a command manager, and a dirty flag. OK validates and saves
    /// the data; closing with unsaved changes asks first.
    /// </summary>
    public class BaseDialogForm : BaseForm
    {
        protected System.Windows.Forms.Panel pnlButtons;
        protected System.Windows.Forms.Button btnOKNext;
        protected System.Windows.Forms.Button btnCancel;
        protected System.Windows.Forms.ErrorProvider epDialogErrorProvider;

        private System.ComponentModel.IContainer components = null;
        private CommandManager m_commandManager;
        private bool m_isFormDirty = false;

        public BaseDialogForm()
        {
            InitializeComponent();
            m_commandManager = new CommandManager();
            this.components.Add(m_commandManager);
        }

        /// <summary>
        /// Set when an editable control changes, or by the dialog itself.
        /// </summary>
        protected bool IsFormDirty
        {
            get { return m_isFormDirty; }
            set { m_isFormDirty = value; }
        }

        protected CommandManager CommandManager
        {
            get { return m_commandManager; }
        }

        #region Virtual members

        /// <summary>
        /// Registers the dialog's commands; by default only OK.
        /// </summary>
        protected virtual void InitializeCommandManager()
        {
            CommandManager.Commands.Add(new Command("OK", null, new Command.UpdateHandler(UpdateCommandOK)));
            CommandManager.Commands["OK"].CommandInstances.Add(new object[] { btnOKNext });
        }

        /// <summary>
        /// OK is enabled once something has changed.
        /// </summary>
        protected virtual void UpdateCommandOK(Command cmd)
        {
            btnOKNext.Enabled = IsFormDirty;
        }

        protected virtual void SaveFormData()
        {
        }

        protected virtual bool ValidateFormData()
        {
            return true;
        }

        /// <summary>
        /// Asked before the dialog closes with unsaved changes.
        /// </summary>
        protected virtual string DialogAbortedWarningMessage
        {
            get { return GlobalUtils.getResourceString("warn.changes.discarded"); }
        }

        /// <summary>
        /// The controls whose changes make the dialog dirty, with the controls inside them.
        /// </summary>
        protected virtual Control.ControlCollection EditableControls
        {
            get { return this.Controls; }
        }

        #endregion

        protected override void OnForm_Load(object sender, EventArgs e)
        {
            base.OnForm_Load(sender, e);
            InitializeCommandManager();
            WatchChanges(EditableControls);
            CommandManager.UpdateCommands();
        }

        private void WatchChanges(Control.ControlCollection controls)
        {
            if (controls == null)
                return;
            foreach (Control control in controls)
            {
                if (control == pnlButtons)
                    continue;
                if (control is CheckBox)
                    ((CheckBox)control).CheckedChanged += new EventHandler(OnEditableControlChanged);
                else if (control is NumericUpDown)
                    ((NumericUpDown)control).ValueChanged += new EventHandler(OnEditableControlChanged);
                else if (control is ComboBox)
                    ((ComboBox)control).SelectedIndexChanged += new EventHandler(OnEditableControlChanged);
                else if (control is TextBoxBase)
                    control.TextChanged += new EventHandler(OnEditableControlChanged);
                WatchChanges(control.Controls);
            }
        }

        private void OnEditableControlChanged(object sender, EventArgs e)
        {
            IsFormDirty = true;
            CommandManager.UpdateCommands();
        }

        private void OnOK_Click(object sender, EventArgs e)
        {
            if (!ValidateFormData())
                return;
            try
            {
                SaveFormData();
            }
            catch (Exception ex)
            {
                // A failed save is shown and the dialog stays open, as after a failed check.
                GlobalUtils.Message(ex.Message, MessageBoxIcon.Stop);
                return;
            }
            IsFormDirty = false;
            this.DialogResult = DialogResult.OK;
        }

        private void OnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        private void OnDialog_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.DialogResult == DialogResult.OK || !IsFormDirty)
                return;
            if (GlobalUtils.Dialog(DialogAbortedWarningMessage, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) != DialogResult.OK)
            {
                e.Cancel = true;
                this.DialogResult = DialogResult.None;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.btnOKNext = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.epDialogErrorProvider = new System.Windows.Forms.ErrorProvider(this.components);
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.btnOKNext);
            this.pnlButtons.Controls.Add(this.btnCancel);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 226);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(368, 40);
            this.pnlButtons.TabIndex = 100;
            // 
            // btnOKNext
            // 
            this.btnOKNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOKNext.Location = new System.Drawing.Point(200, 8);
            this.btnOKNext.Name = "btnOKNext";
            this.btnOKNext.Size = new System.Drawing.Size(75, 23);
            this.btnOKNext.TabIndex = 0;
            this.btnOKNext.Text = "OK";
            this.btnOKNext.Click += new System.EventHandler(this.OnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(281, 8);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.OnCancel_Click);
            // 
            // epDialogErrorProvider
            // 
            this.epDialogErrorProvider.ContainerControl = this;
            // 
            // BaseDialogForm
            // 
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.pnlButtons);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BaseDialogForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnDialog_FormClosing);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
