using System;
using System.Windows.Forms;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.BaseForms;

namespace Norreren.SalesCloser.WinUI.Forms
{
    /// <summary>
    /// Asks for a link (URL) asset: the address and the name it is shown with.
    /// </summary>
    public class CustomAddLinkForm : BaseDialogForm
    {
        private Label lblLinkName;
        private TextBox tbLinkName;
        private Label lblLinkLocation;
        private TextBox tbLinkLocation;

        private string m_linkName = "";
        private string m_linkLocation = "";

        public CustomAddLinkForm()
        {
            InitializeComponent();
        }

        public string LinkName
        {
            get { return m_linkName; }
        }

        public string LinkLocation
        {
            get { return m_linkLocation; }
        }

        protected override bool ValidateFormData()
        {
            FormValidator.ControlValidator hasValue = new FormValidator.ControlValidator(FormValidator.HasTextValidator);
            return FormValidator.FieldIsValid(epDialogErrorProvider, tbLinkLocation, "Enter the link's address.", hasValue);
        }

        protected override void SaveFormData()
        {
            m_linkLocation = tbLinkLocation.Text.Trim();
            m_linkName = tbLinkName.Text.Trim();
        }

        private void InitializeComponent()
        {
            this.lblLinkName = new System.Windows.Forms.Label();
            this.tbLinkName = new System.Windows.Forms.TextBox();
            this.lblLinkLocation = new System.Windows.Forms.Label();
            this.tbLinkLocation = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // lblLinkLocation
            // 
            this.lblLinkLocation.Location = new System.Drawing.Point(12, 15);
            this.lblLinkLocation.Name = "lblLinkLocation";
            this.lblLinkLocation.Size = new System.Drawing.Size(70, 21);
            this.lblLinkLocation.Text = "Link (URL):";
            // 
            // tbLinkLocation
            // 
            this.tbLinkLocation.Location = new System.Drawing.Point(88, 12);
            this.tbLinkLocation.Name = "tbLinkLocation";
            this.tbLinkLocation.Size = new System.Drawing.Size(268, 21);
            this.tbLinkLocation.TabIndex = 1;
            // 
            // lblLinkName
            // 
            this.lblLinkName.Location = new System.Drawing.Point(12, 45);
            this.lblLinkName.Name = "lblLinkName";
            this.lblLinkName.Size = new System.Drawing.Size(70, 21);
            this.lblLinkName.Text = "Name:";
            // 
            // tbLinkName
            // 
            this.tbLinkName.Location = new System.Drawing.Point(88, 42);
            this.tbLinkName.Name = "tbLinkName";
            this.tbLinkName.Size = new System.Drawing.Size(268, 21);
            this.tbLinkName.TabIndex = 2;
            // 
            // CustomAddLinkForm
            // 
            this.ClientSize = new System.Drawing.Size(368, 116);
            this.Controls.Add(this.tbLinkName);
            this.Controls.Add(this.lblLinkName);
            this.Controls.Add(this.tbLinkLocation);
            this.Controls.Add(this.lblLinkLocation);
            this.Name = "CustomAddLinkForm";
            this.Text = "Add link";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }

    /// <summary>
    /// The plain dialog the step form prepares beside the link dialog.
    /// </summary>
    public class CustomDialogForm : BaseDialogForm
    {
    }
}
