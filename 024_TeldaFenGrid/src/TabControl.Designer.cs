namespace TeldaFen.Grid
{
    partial class TabControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        internal System.Windows.Forms.Panel pnlHeader;
        private System.Windows.Forms.Panel _btnExpand;
        private System.Windows.Forms.Label _lblTitle;
        private System.Windows.Forms.FlowLayoutPanel _flDetail;
        internal System.Windows.Forms.Panel pnlFooter;
        private System.Windows.Forms.Button _btnAddSection;
        private System.Windows.Forms.Panel _pnlEdit;
        private System.Windows.Forms.Panel _pnlDelete;

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        internal System.Windows.Forms.Panel btnExpand
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._btnExpand;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._btnExpand != null)
                {
                    this._btnExpand.MouseUp -= new System.Windows.Forms.MouseEventHandler(this.lblTitle_Click);
                }
                this._btnExpand = value;
                if (this._btnExpand != null)
                {
                    this._btnExpand.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lblTitle_Click);
                }
            }
        }
        internal System.Windows.Forms.Label lblTitle
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._lblTitle;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._lblTitle != null)
                {
                    this._lblTitle.Click -= new System.EventHandler(this.lblTitle_Click);
                }
                this._lblTitle = value;
                if (this._lblTitle != null)
                {
                    this._lblTitle.Click += new System.EventHandler(this.lblTitle_Click);
                }
            }
        }
        internal System.Windows.Forms.FlowLayoutPanel flDetail
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._flDetail;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._flDetail != null)
                {
                    this._flDetail.Resize -= new System.EventHandler(this.flDetail_Resize);
                }
                this._flDetail = value;
                if (this._flDetail != null)
                {
                    this._flDetail.Resize += new System.EventHandler(this.flDetail_Resize);
                }
            }
        }
        internal System.Windows.Forms.Button btnAddSection
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._btnAddSection;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._btnAddSection != null)
                {
                    this._btnAddSection.Click -= new System.EventHandler(this.btnAddSection_Click);
                }
                this._btnAddSection = value;
                if (this._btnAddSection != null)
                {
                    this._btnAddSection.Click += new System.EventHandler(this.btnAddSection_Click);
                }
            }
        }
        internal System.Windows.Forms.Panel pnlEdit
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._pnlEdit;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._pnlEdit != null)
                {
                    this._pnlEdit.MouseUp -= new System.Windows.Forms.MouseEventHandler(this.pnlEdit_MouseUp);
                }
                this._pnlEdit = value;
                if (this._pnlEdit != null)
                {
                    this._pnlEdit.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlEdit_MouseUp);
                }
            }
        }
        internal System.Windows.Forms.Panel pnlDelete
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return this._pnlDelete;
            }
            [System.Diagnostics.DebuggerNonUserCode()]
            set
            {
                if (this._pnlDelete != null)
                {
                    this._pnlDelete.MouseUp -= new System.Windows.Forms.MouseEventHandler(this.pnlDelete_MouseUp);
                }
                this._pnlDelete = value;
                if (this._pnlDelete != null)
                {
                    this._pnlDelete.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlDelete_MouseUp);
                }
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.pnlHeader = new System.Windows.Forms.Panel();
            this._pnlDelete = new System.Windows.Forms.Panel();
            this._pnlEdit = new System.Windows.Forms.Panel();
            this._lblTitle = new System.Windows.Forms.Label();
            this._btnExpand = new System.Windows.Forms.Panel();
            this._flDetail = new System.Windows.Forms.FlowLayoutPanel();
            this.pnlFooter = new System.Windows.Forms.Panel();
            this._btnAddSection = new System.Windows.Forms.Button();
            this.pnlHeader.SuspendLayout();
            this.pnlFooter.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlHeader
            // 
            this.pnlHeader.BackColor = System.Drawing.Color.Transparent;
            this.pnlHeader.Controls.Add(this.pnlDelete);
            this.pnlHeader.Controls.Add(this.pnlEdit);
            this.pnlHeader.Controls.Add(this.lblTitle);
            this.pnlHeader.Controls.Add(this.btnExpand);
            this.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlHeader.Location = new System.Drawing.Point(0, 0);
            this.pnlHeader.Name = "pnlHeader";
            this.pnlHeader.Size = new System.Drawing.Size(507, 32);
            this.pnlHeader.TabIndex = 0;
            // 
            // lblTitle
            // 
            this.lblTitle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTitle.Location = new System.Drawing.Point(33, 8);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(406, 17);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Click += new System.EventHandler(this.lblTitle_Click);
            // 
            // flDetail
            // 
            this.flDetail.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flDetail.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flDetail.Location = new System.Drawing.Point(0, 32);
            this.flDetail.Name = "flDetail";
            this.flDetail.Size = new System.Drawing.Size(507, 306);
            this.flDetail.TabIndex = 1;
            this.flDetail.WrapContents = false;
            this.flDetail.Resize += new System.EventHandler(this.flDetail_Resize);
            // 
            // btnExpand
            // 
            this.btnExpand.BackgroundImage = Properties.Resources.spk;
            this.btnExpand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnExpand.Location = new System.Drawing.Point(5, 8);
            this.btnExpand.Name = "btnExpand";
            this.btnExpand.Size = new System.Drawing.Size(16, 16);
            this.btnExpand.TabIndex = 0;
            this.btnExpand.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lblTitle_Click);
            // 
            // pnlFooter
            // 
            this.pnlFooter.BackColor = System.Drawing.Color.Gainsboro;
            this.pnlFooter.Controls.Add(this.btnAddSection);
            this.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlFooter.Location = new System.Drawing.Point(0, 338);
            this.pnlFooter.Name = "pnlFooter";
            this.pnlFooter.Size = new System.Drawing.Size(507, 28);
            this.pnlFooter.TabIndex = 2;
            // 
            // btnAddSection
            // 
            this.btnAddSection.Location = new System.Drawing.Point(4, 2);
            this.btnAddSection.Name = "btnAddSection";
            this.btnAddSection.Size = new System.Drawing.Size(75, 23);
            this.btnAddSection.TabIndex = 0;
            this.btnAddSection.Text = "Add Section";
            this.btnAddSection.UseVisualStyleBackColor = true;
            this.btnAddSection.Click += new System.EventHandler(this.btnAddSection_Click);
            // 
            // pnlEdit
            // 
            this.pnlEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlEdit.BackColor = System.Drawing.Color.Transparent;
            this.pnlEdit.BackgroundImage = Properties.Resources.spn;
            this.pnlEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlEdit.Location = new System.Drawing.Point(450, 3);
            this.pnlEdit.Name = "pnlEdit";
            this.pnlEdit.Size = new System.Drawing.Size(24, 24);
            this.pnlEdit.TabIndex = 3;
            this.pnlEdit.Visible = false;
            this.pnlEdit.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlEdit_MouseUp);
            // 
            // pnlDelete
            // 
            this.pnlDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlDelete.BackColor = System.Drawing.Color.Transparent;
            this.pnlDelete.BackgroundImage = Properties.Resources.spm;
            this.pnlDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlDelete.Location = new System.Drawing.Point(477, 3);
            this.pnlDelete.Name = "pnlDelete";
            this.pnlDelete.Size = new System.Drawing.Size(24, 24);
            this.pnlDelete.TabIndex = 4;
            this.pnlDelete.Visible = false;
            this.pnlDelete.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlDelete_MouseUp);
            // 
            // TabControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.flDetail);
            this.Controls.Add(this.pnlFooter);
            this.Controls.Add(this.pnlHeader);
            this.Name = "TabControl";
            this.Size = new System.Drawing.Size(507, 366);
            this.Load += new System.EventHandler(this.UserControl1_Load);
            this.pnlHeader.ResumeLayout(false);
            this.pnlFooter.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
