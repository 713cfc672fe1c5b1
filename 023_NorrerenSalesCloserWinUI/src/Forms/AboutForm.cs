using System;
using System.Windows.Forms;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.BaseForms;

namespace Norreren.SalesCloser.WinUI.Forms
{
    /// <summary>
    /// Shows the product's name, banner and version.
    /// </summary>
    public class AboutForm : BaseForm
    {
        private PictureBox pbBanner;
        private Label lblProduct;
        private Button btnClose;

        public AboutForm()
        {
            InitializeComponent();
        }

        protected override void OnForm_Load(object sender, EventArgs e)
        {
            lblProduct.Text = GlobalUtils.GetSalesCloserApplicationName() + Environment.NewLine
                + "Version " + GlobalUtils.GetSalesCloserVersion();
            this.Text = "About";
            base.OnForm_Load(sender, e);
        }

        private void InitializeComponent()
        {
            this.pbBanner = new System.Windows.Forms.PictureBox();
            this.lblProduct = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.pbBanner)).BeginInit();
            this.SuspendLayout();
            // 
            // pbBanner
            // 
            this.pbBanner.Dock = System.Windows.Forms.DockStyle.Top;
            this.pbBanner.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.salescloser_header;
            this.pbBanner.Name = "pbBanner";
            this.pbBanner.Size = new System.Drawing.Size(368, 60);
            this.pbBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            // 
            // lblProduct
            // 
            this.lblProduct.Location = new System.Drawing.Point(12, 72);
            this.lblProduct.Name = "lblProduct";
            this.lblProduct.Size = new System.Drawing.Size(344, 40);
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Location = new System.Drawing.Point(281, 120);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            // 
            // AboutForm
            // 
            this.AcceptButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(368, 155);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.lblProduct);
            this.Controls.Add(this.pbBanner);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AboutForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            ((System.ComponentModel.ISupportInitialize)(this.pbBanner)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
