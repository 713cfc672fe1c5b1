namespace Norreren.SalesCloser.WinUI.Forms
{
    partial class RegisterForm
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tbLicenseCode = new System.Windows.Forms.TextBox();
            this.btnActivate = new System.Windows.Forms.Button();
            this.btnTry = new System.Windows.Forms.Button();
            this.lblTrialExpired = new System.Windows.Forms.Label();
            this.btnPurchase = new System.Windows.Forms.Button();
            this.lblCompanyName = new System.Windows.Forms.Label();
            this.pbBanner = new System.Windows.Forms.PictureBox();
            this.lblLicenseCode = new System.Windows.Forms.Label();
            this.lblTrialDays = new System.Windows.Forms.Label();
            this.lblPurchase = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pbBanner)).BeginInit();
            this.SuspendLayout();
            // 
            // tbLicenseCode
            // 
            this.tbLicenseCode.Location = new System.Drawing.Point(101, 266);
            this.tbLicenseCode.MaxLength = 40;
            this.tbLicenseCode.Name = "tbLicenseCode";
            this.tbLicenseCode.Size = new System.Drawing.Size(304, 21);
            this.tbLicenseCode.TabIndex = 2;
            // 
            // btnActivate
            // 
            this.btnActivate.Location = new System.Drawing.Point(437, 264);
            this.btnActivate.Name = "btnActivate";
            this.btnActivate.Size = new System.Drawing.Size(96, 23);
            this.btnActivate.TabIndex = 3;
            this.btnActivate.Text = "Activate";
            this.btnActivate.UseVisualStyleBackColor = true;
            this.btnActivate.Click += OnActivate_Click;
            // 
            // btnTry
            // 
            this.btnTry.Location = new System.Drawing.Point(437, 155);
            this.btnTry.Name = "btnTry";
            this.btnTry.Size = new System.Drawing.Size(96, 23);
            this.btnTry.TabIndex = 4;
            this.btnTry.Text = "Continue trial";
            this.btnTry.UseVisualStyleBackColor = true;
            this.btnTry.Click += OnTryClick;
            // 
            // lblTrialExpired
            // 
            this.lblTrialExpired.AutoSize = true;
            this.lblTrialExpired.Location = new System.Drawing.Point(20, 183);
            this.lblTrialExpired.Name = "lblTrialExpired";
            this.lblTrialExpired.Size = new System.Drawing.Size(140, 13);
            this.lblTrialExpired.TabIndex = 5;
            this.lblTrialExpired.Text = "Your trial period has ended.";
            // 
            // btnPurchase
            // 
            this.btnPurchase.Location = new System.Drawing.Point(437, 200);
            this.btnPurchase.Name = "btnPurchase";
            this.btnPurchase.Size = new System.Drawing.Size(96, 23);
            this.btnPurchase.TabIndex = 6;
            this.btnPurchase.Text = "Purchase license";
            this.btnPurchase.UseVisualStyleBackColor = true;
            this.btnPurchase.Click += On_PurchaseClick;
            // 
            // lblCompanyName
            // 
            this.lblCompanyName.AutoSize = true;
            this.lblCompanyName.Font = new System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCompanyName.Location = new System.Drawing.Point(20, 322);
            this.lblCompanyName.Name = "lblCompanyName";
            this.lblCompanyName.Size = new System.Drawing.Size(238, 11);
            this.lblCompanyName.TabIndex = 7;
            this.lblCompanyName.Text = "© 2022 Norreren Group Inc. All rights reserved.";
            // 
            // pbBanner
            // 
            this.pbBanner.Image = global::Norreren.SalesCloser.WinUI.Properties.Resources.salescloser_header;
            this.pbBanner.Location = new System.Drawing.Point(1, 2);
            this.pbBanner.Name = "pbBanner";
            this.pbBanner.Size = new System.Drawing.Size(568, 139);
            this.pbBanner.TabIndex = 0;
            this.pbBanner.TabStop = false;
            // 
            // lblLicenseCode
            // 
            this.lblLicenseCode.AutoSize = true;
            this.lblLicenseCode.Location = new System.Drawing.Point(20, 269);
            this.lblLicenseCode.Name = "lblLicenseCode";
            this.lblLicenseCode.Size = new System.Drawing.Size(72, 13);
            this.lblLicenseCode.TabIndex = 8;
            this.lblLicenseCode.Text = "License code:";
            // 
            // lblTrialDays
            // 
            this.lblTrialDays.Location = new System.Drawing.Point(20, 155);
            this.lblTrialDays.Name = "lblTrialDays";
            this.lblTrialDays.Size = new System.Drawing.Size(262, 23);
            this.lblTrialDays.TabIndex = 9;
            this.lblTrialDays.Text = "10 days remaining in your trial period";
            this.lblTrialDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblPurchase
            // 
            this.lblPurchase.AutoSize = true;
            this.lblPurchase.Location = new System.Drawing.Point(20, 205);
            this.lblPurchase.Name = "lblPurchase";
            this.lblPurchase.Size = new System.Drawing.Size(376, 13);
            this.lblPurchase.TabIndex = 10;
            this.lblPurchase.Text = "Please purchase a license / Please contact your reseller to purchase a license";
            // 
            // RegisterForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(571, 344);
            this.Controls.Add(this.lblPurchase);
            this.Controls.Add(this.lblTrialDays);
            this.Controls.Add(this.lblLicenseCode);
            this.Controls.Add(this.lblCompanyName);
            this.Controls.Add(this.btnPurchase);
            this.Controls.Add(this.lblTrialExpired);
            this.Controls.Add(this.btnTry);
            this.Controls.Add(this.btnActivate);
            this.Controls.Add(this.tbLicenseCode);
            this.Controls.Add(this.pbBanner);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RegisterForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SalesCloser - Register";
            ((System.ComponentModel.ISupportInitialize)(this.pbBanner)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.PictureBox pbBanner;
        private System.Windows.Forms.TextBox tbLicenseCode;
        private System.Windows.Forms.Button btnActivate;
        private System.Windows.Forms.Button btnTry;
        private System.Windows.Forms.Label lblTrialExpired;
        private System.Windows.Forms.Button btnPurchase;
        private System.Windows.Forms.Label lblCompanyName;
        private System.Windows.Forms.Label lblLicenseCode;
        private System.Windows.Forms.Label lblTrialDays;
        private System.Windows.Forms.Label lblPurchase;
    }
}
