using System;
using System.Windows.Forms;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.WinUI.BaseForms;

namespace Norreren.SalesCloser.WinUI.Forms
{
    /// <summary>
    /// Asks whether to enable SalesCloser for this database, which creates its table. Yes or No
    /// close it with that result; "Don't ask again" saves the answer in the settings.
    /// </summary>
    public class EnableAddonForm : BaseForm
    {
        private Label lblQuestion;
        private CheckBox cbDontAskAgain;
        private Button btnYes;
        private Button btnNo;

        private ConfigurationMgr m_configMgr;

        public EnableAddonForm(ConfigurationMgr configMgr)
        {
            InitializeComponent();
            m_configMgr = configMgr;
        }

        private void OnAnswer_Click(object sender, EventArgs e)
        {
            if (cbDontAskAgain.Checked)
            {
                m_configMgr.AppSettings.isAskingAgain = false;
                m_configMgr.SaveConfiguration();
            }
            this.DialogResult = ((Button)sender).DialogResult;
        }

        private void InitializeComponent()
        {
            this.lblQuestion = new System.Windows.Forms.Label();
            this.cbDontAskAgain = new System.Windows.Forms.CheckBox();
            this.btnYes = new System.Windows.Forms.Button();
            this.btnNo = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblQuestion
            // 
            this.lblQuestion.Location = new System.Drawing.Point(12, 12);
            this.lblQuestion.Name = "lblQuestion";
            this.lblQuestion.Size = new System.Drawing.Size(344, 48);
            this.lblQuestion.Text = "SalesCloser is not enabled for this database yet. Enable it now? This adds the SalesCloser table to the database.";
            // 
            // cbDontAskAgain
            // 
            this.cbDontAskAgain.AutoSize = true;
            this.cbDontAskAgain.Location = new System.Drawing.Point(12, 72);
            this.cbDontAskAgain.Name = "cbDontAskAgain";
            this.cbDontAskAgain.Text = "Don't ask again";
            // 
            // btnYes
            // 
            this.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.btnYes.Location = new System.Drawing.Point(200, 100);
            this.btnYes.Name = "btnYes";
            this.btnYes.Size = new System.Drawing.Size(75, 23);
            this.btnYes.Text = "Yes";
            this.btnYes.Click += new System.EventHandler(this.OnAnswer_Click);
            // 
            // btnNo
            // 
            this.btnNo.DialogResult = System.Windows.Forms.DialogResult.No;
            this.btnNo.Location = new System.Drawing.Point(281, 100);
            this.btnNo.Name = "btnNo";
            this.btnNo.Size = new System.Drawing.Size(75, 23);
            this.btnNo.Text = "No";
            this.btnNo.Click += new System.EventHandler(this.OnAnswer_Click);
            // 
            // EnableAddonForm
            // 
            this.AcceptButton = this.btnYes;
            this.CancelButton = this.btnNo;
            this.ClientSize = new System.Drawing.Size(368, 135);
            this.Controls.Add(this.btnNo);
            this.Controls.Add(this.btnYes);
            this.Controls.Add(this.cbDontAskAgain);
            this.Controls.Add(this.lblQuestion);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EnableAddonForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
