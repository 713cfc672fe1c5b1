/*
 * Runs a four-step wizard that prepares an email from a Word mail-merge document. The tabs are
 * keyed "tabEmail", "tabFields", "tabWarning" and "Finish". On load, the field combo is filled
 * from the document's mail-merge fields. EnterTab records the previous and next tab for the
 * current step. The two button handlers follow those links, so every tab change has to run
 * EnterTab to keep the links and buttons in step. EmailField and Subject return the user's choices
 * once the dialog closes with OK.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
    public class WordEmailPopup : BaseDialog
    {
        /// <summary>
        /// Link targets set by EnterTab; null means there is no step in that direction.
        /// </summary>
        Infragistics.Win.UltraWinTabControl.UltraTab previousTab;
        Infragistics.Win.UltraWinTabControl.UltraTab nextTab;
        /// <summary>
        /// Used by Load, EnterTab and LeaveTab without a null check, so it has to refer to an open
        /// document before the form loads.
        /// </summary>
        Microsoft.Office.Interop.Word._Document wordDocument;
        System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label lblFields;
        internal System.Windows.Forms.ComboBox cboEmailField;
        internal System.Windows.Forms.Label lblSubject;
        internal System.Windows.Forms.TextBox txtSubject;
        internal System.Windows.Forms.Label lblConfirm;
        System.Windows.Forms.Button _btnNext;
        System.Windows.Forms.Button _btnPrevious;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl tabWizard;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage tabSharedControls;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageDocument;
        internal System.Windows.Forms.Label lblDocument;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageFields;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageSubject;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl tabPageConfirm;

        public Infragistics.Win.UltraWinTabControl.UltraTab PreviousTab
        {
            get { return this.previousTab; }
            set { this.previousTab = value; }
        }

        public Infragistics.Win.UltraWinTabControl.UltraTab NextTab
        {
            get { return this.nextTab; }
            set { this.nextTab = value; }
        }

        /// <summary>
        /// The button's text decides its role. From tabFields, "Next" leaves the step, moves to
        /// tabWarning and re-enters, which keeps the text "Next". On the "Finish" tab NextTab is
        /// null, so the text is "Finish" and a click closes the dialog with OK.
        /// </summary>
        void btnNext_Click(object sender, EventArgs e)
        {
            if (this.btnNext.Text == "Next")
            {
                this.LeaveTab(this.tabWizard.SelectedTab.Key);
                this.tabWizard.SelectedTab = this.NextTab;
                this.EnterTab(this.tabWizard.SelectedTab.Key);
                return;
            }

            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Runs no LeaveTab, because the only tab with leave logic, tabEmail, has no previous tab.
        /// </summary>
        void btnPrevious_Click(object sender, EventArgs e)
        {
            this.tabWizard.SelectedTab = this.PreviousTab;
            this.EnterTab(this.tabWizard.SelectedTab.Key);
        }

        void LeaveTab(string tabKey)
        {
            // Null becomes empty so that no key matches.
            if (tabKey == null) { tabKey = ""; }
            if (tabKey == "tabEmail")
            {
                // Hides the Word window that entering tabEmail showed.
                this.wordDocument.Application.Visible = false;
            }
        }

        /// <summary>
        /// Unknown keys fall through the switch and keep the old links, but the button state is
        /// still refreshed from them.
        /// </summary>
        void EnterTab(string tabKey)
        {
            if (tabKey == null) { tabKey = ""; }
            switch (tabKey)
            {
                case "tabEmail":
                    this.PreviousTab = null;
                    this.NextTab = this.tabWizard.Tabs["tabFields"];
                    // Shows and activates Word so the user can see the document on the first step.
                    this.wordDocument.Application.Visible = true;
                    this.wordDocument.Activate();
                    break;
                case "tabFields":
                    this.PreviousTab = this.tabWizard.Tabs["tabEmail"];
                    this.NextTab = this.tabWizard.Tabs["tabWarning"];
                    break;
                case "tabWarning":
                    this.PreviousTab = this.tabWizard.Tabs["tabFields"];
                    this.NextTab = this.tabWizard.Tabs["Finish"];
                    break;
                case "Finish":
                    this.PreviousTab = this.tabWizard.Tabs["tabWarning"];
                    this.NextTab = null;
                    break;
            }

            // "Finish" text is what makes btnNext_Click close the dialog instead of advancing.
            if (this.NextTab != null)
            {
                this.btnNext.Text = "Next";
            }
            else
            {
                this.btnNext.Text = "Finish";
            }

            if (this.PreviousTab != null)
            {
                this.btnPrevious.Enabled = true;
            }
            else
            {
                this.btnPrevious.Enabled = false;
            }
        }

        public string EmailField
        {
            // Gives the selected merge field name, which the user picked from the names loaded at
            // form load.
            get { return Parser.GetString(this.cboEmailField.SelectedItem); }
        }

        public string Subject
        {
            get { return this.txtSubject.Text; }
        }

        void WordEmailPopup_Load(object sender, EventArgs e)
        {
            //'Populate Email Popup by loading merge fields within this word doc. Remove all prefix and postix from fields. User will 
            //'select the email they want to send this doc to!
            System.Collections.ArrayList lals = new System.Collections.ArrayList();
            // A field code such as " MERGEFIELD Email " is trimmed to "Email". A field used twice
            // in the document shows up twice in the list.
            foreach (Microsoft.Office.Interop.Word.MailMergeField lvarField in this.wordDocument.MailMerge.Fields)
            {
                lals.Add(lvarField.Code.Text.Replace(" MERGEFIELD ", "").Trim());
            }

            foreach (string lvarField in lals)
            {
                this.cboEmailField.Items.Add(lvarField);
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// The tab keys do not match the page names. "tabFields" is the fields page, "tabWarning"
        /// is the subject page and "Finish" is the confirm page, and EnterTab chains them in the
        /// order the tabs are added here.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        void InitializeComponent()
        {
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.tabPageDocument = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.lblDocument = new System.Windows.Forms.Label();
            this.tabPageFields = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.cboEmailField = new System.Windows.Forms.ComboBox();
            this.lblFields = new System.Windows.Forms.Label();
            this.tabPageSubject = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.txtSubject = new System.Windows.Forms.TextBox();
            this.lblSubject = new System.Windows.Forms.Label();
            this.tabPageConfirm = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.lblConfirm = new System.Windows.Forms.Label();
            this.tabWizard = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.tabSharedControls = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this._btnNext = new System.Windows.Forms.Button();
            this._btnPrevious = new System.Windows.Forms.Button();
            this.pnlFooter.SuspendLayout();
            this.tabPageDocument.SuspendLayout();
            this.tabPageFields.SuspendLayout();
            this.tabPageSubject.SuspendLayout();
            this.tabPageConfirm.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tabWizard)).BeginInit();
            this.tabWizard.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Controls.Add(this._btnNext);
            this.pnlFooter.Controls.Add(this._btnPrevious);
            this.pnlFooter.Location = new System.Drawing.Point(0, 257);
            this.pnlFooter.Size = new System.Drawing.Size(461, 25);
            this.pnlFooter.Controls.SetChildIndex(this._btnPrevious, 0);
            this.pnlFooter.Controls.SetChildIndex(this._btnNext, 0);
            // 
            // tabPageDocument
            // 
            this.tabPageDocument.Controls.Add(this.lblDocument);
            this.tabPageDocument.Location = new System.Drawing.Point(0, 0);
            this.tabPageDocument.Name = "tabPageDocument";
            this.tabPageDocument.Size = new System.Drawing.Size(461, 246);
            // 
            // lblDocument
            // 
            this.lblDocument.AutoSize = true;
            this.lblDocument.Location = new System.Drawing.Point(50, 99);
            this.lblDocument.Name = "lblDocument";
            this.lblDocument.Size = new System.Drawing.Size(380, 13);
            this.lblDocument.TabIndex = 0;
            this.lblDocument.Text = "Click finish to continue.";
            // 
            // tabPageFields
            // 
            this.tabPageFields.Controls.Add(this.cboEmailField);
            this.tabPageFields.Controls.Add(this.lblFields);
            this.tabPageFields.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageFields.Name = "tabPageFields";
            this.tabPageFields.Size = new System.Drawing.Size(461, 246);
            // 
            // cboEmailField
            // 
            this.cboEmailField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEmailField.FormattingEnabled = true;
            this.cboEmailField.Location = new System.Drawing.Point(105, 95);
            this.cboEmailField.Name = "cboEmailField";
            this.cboEmailField.Size = new System.Drawing.Size(287, 21);
            this.cboEmailField.TabIndex = 4;
            // 
            // lblFields
            // 
            this.lblFields.AutoSize = true;
            this.lblFields.Location = new System.Drawing.Point(107, 79);
            this.lblFields.Name = "lblFields";
            this.lblFields.Size = new System.Drawing.Size(285, 13);
            this.lblFields.TabIndex = 3;
            this.lblFields.Text = "Click on a field to email. Click again to unselect.";
            // 
            // tabPageSubject
            // 
            this.tabPageSubject.Controls.Add(this.txtSubject);
            this.tabPageSubject.Controls.Add(this.lblSubject);
            this.tabPageSubject.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageSubject.Name = "tabPageSubject";
            this.tabPageSubject.Size = new System.Drawing.Size(461, 246);
            // 
            // txtSubject
            // 
            this.txtSubject.Location = new System.Drawing.Point(102, 93);
            this.txtSubject.Name = "txtSubject";
            this.txtSubject.Size = new System.Drawing.Size(287, 20);
            this.txtSubject.TabIndex = 6;
            // 
            // lblSubject
            // 
            this.lblSubject.AutoSize = true;
            this.lblSubject.Location = new System.Drawing.Point(99, 77);
            this.lblSubject.Name = "lblSubject";
            this.lblSubject.Size = new System.Drawing.Size(116, 13);
            this.lblSubject.TabIndex = 5;
            this.lblSubject.Text = "Email Subject";
            // 
            // tabPageConfirm
            // 
            this.tabPageConfirm.Controls.Add(this.lblConfirm);
            this.tabPageConfirm.Location = new System.Drawing.Point(-10000, -10000);
            this.tabPageConfirm.Name = "tabPageConfirm";
            this.tabPageConfirm.Size = new System.Drawing.Size(461, 246);
            // 
            // lblConfirm
            // 
            this.lblConfirm.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConfirm.Location = new System.Drawing.Point(-3, 87);
            this.lblConfirm.Name = "lblConfirm";
            this.lblConfirm.Size = new System.Drawing.Size(465, 33);
            this.lblConfirm.TabIndex = 8;
            this.lblConfirm.Text = "Open this new email in your default email client?";
            this.lblConfirm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabWizard
            // 
            this.tabWizard.Controls.Add(this.tabSharedControls);
            this.tabWizard.Controls.Add(this.tabPageDocument);
            this.tabWizard.Controls.Add(this.tabPageFields);
            this.tabWizard.Controls.Add(this.tabPageSubject);
            this.tabWizard.Controls.Add(this.tabPageConfirm);
            this.tabWizard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabWizard.Location = new System.Drawing.Point(0, 36);
            this.tabWizard.Name = "tabWizard";
            this.tabWizard.SharedControlsPage = this.tabSharedControls;
            this.tabWizard.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False;
            this.tabWizard.Size = new System.Drawing.Size(461, 246);
            this.tabWizard.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
            this.tabWizard.TabIndex = 5;
            ultraTab1.Key = "tabEmail";
            ultraTab1.TabPage = this.tabPageDocument;
            ultraTab1.Text = "Document";
            ultraTab2.Key = "tabFields";
            ultraTab2.TabPage = this.tabPageFields;
            ultraTab2.Text = "Finish";
            ultraTab3.Key = "tabWarning";
            ultraTab3.TabPage = this.tabPageSubject;
            ultraTab3.Text = "Subject";
            ultraTab4.Key = "Finish";
            ultraTab4.TabPage = this.tabPageConfirm;
            ultraTab4.Text = "Confirm";
            this.tabWizard.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { ultraTab1, ultraTab2, ultraTab3, ultraTab4 });
            // 
            // tabSharedControls
            // 
            this.tabSharedControls.Location = new System.Drawing.Point(-10000, -10000);
            this.tabSharedControls.Name = "tabSharedControls";
            this.tabSharedControls.Size = new System.Drawing.Size(461, 246);
            // 
            // btnNext
            // 
            this._btnNext.Location = new System.Drawing.Point(294, -1);
            this._btnNext.Name = "btnNext";
            this._btnNext.Size = new System.Drawing.Size(75, 25);
            this._btnNext.TabIndex = 3;
            this._btnNext.Text = "Next";
            this._btnNext.UseVisualStyleBackColor = true;
            this._btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnPrevious
            // 
            this._btnPrevious.Location = new System.Drawing.Point(216, -3);
            this._btnPrevious.Name = "btnPrevious";
            this._btnPrevious.Size = new System.Drawing.Size(75, 27);
            this._btnPrevious.TabIndex = 4;
            this._btnPrevious.Text = "&OK";
            this._btnPrevious.UseVisualStyleBackColor = true;
            this._btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // frmEmail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(461, 282);
            this.Controls.Add(this.tabWizard);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "frmEmail";
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Email Message";
            this.Title = "Email Message";
            this.Load += new System.EventHandler(this.WordEmailPopup_Load);
            this.Controls.SetChildIndex(this.tabWizard, 0);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.pnlFooter.ResumeLayout(false);
            this.tabPageDocument.ResumeLayout(false);
            this.tabPageDocument.PerformLayout();
            this.tabPageFields.ResumeLayout(false);
            this.tabPageFields.PerformLayout();
            this.tabPageSubject.ResumeLayout(false);
            this.tabPageSubject.PerformLayout();
            this.tabPageConfirm.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tabWizard)).EndInit();
            this.tabWizard.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Changing the button moves the Click handler from the old button to the new one, so only
        /// the assigned button drives navigation.
        /// </summary>
        internal Button btnNext
        {
            get { return this._btnNext; }
            set
            {
                if (this._btnNext != null)
                {
                    this._btnNext.Click -= new System.EventHandler(this.btnNext_Click);
                }

                this._btnNext = value;
                if (this._btnNext != null)
                {
                    this._btnNext.Click += new System.EventHandler(this.btnNext_Click);
                }
            }
        }

        internal Button btnPrevious
        {
            get { return this._btnPrevious; }
            set
            {
                if (this._btnPrevious != null)
                {
                    this._btnPrevious.Click -= new System.EventHandler(this.btnPrevious_Click);
                }

                this._btnPrevious = value;
                if (this._btnPrevious != null)
                {
                    this._btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
                }
            }
        }
    }
}
