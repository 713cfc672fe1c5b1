namespace TeldaFen.Grid
{
    partial class LookupForm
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
            try
            {
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.pnlTop = new System.Windows.Forms.Panel();
            this._chkShowAllRecords = new System.Windows.Forms.CheckBox();
            this.flpnlButtonPanel = new System.Windows.Forms.FlowLayoutPanel();
            this._btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this._grdLookup = new CSEDataGrid();
            this.grdAncestorLookup = new CSEDataGrid();
            this.flpnlButtonPanel.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.SuspendLayout();
            // 
            // flpnlButtonPanel
            // 
            this.flpnlButtonPanel.Controls.Add(this.btnCancel);
            this.flpnlButtonPanel.Controls.Add(this._btnOK);
            this.flpnlButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.flpnlButtonPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.flpnlButtonPanel.Location = new System.Drawing.Point(0, 472);
            this.flpnlButtonPanel.Name = "flpnlButtonPanel";
            this.flpnlButtonPanel.Size = new System.Drawing.Size(517, 33);
            this.flpnlButtonPanel.TabIndex = 1;
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(439, 3);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            this._btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._btnOK.Location = new System.Drawing.Point(358, 3);
            this._btnOK.Name = "btnOK";
            this._btnOK.Size = new System.Drawing.Size(75, 23);
            this._btnOK.TabIndex = 0;
            this._btnOK.Text = "&OK";
            this._btnOK.UseVisualStyleBackColor = true;
            this._btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // grdLookup
            // 
            this._grdLookup.ChildRecord = null;
            this._grdLookup.CustomEntityList = null;
            this._grdLookup.CustomTable = null;
            this._grdLookup.Dock = System.Windows.Forms.DockStyle.Fill;
            this._grdLookup.Location = new System.Drawing.Point(0, 22);
            this._grdLookup.MetadataManager = null;
            this._grdLookup.Name = "grdLookup";
            this._grdLookup.ParentRecord = null;
            this._grdLookup.Relationship = null;
            this._grdLookup.ShowAddButton = true;
            this._grdLookup.ShowDeleteButton = true;
            this._grdLookup.ShowType = CSEDataGrid.ShowTypes.ParentRecords;
            this._grdLookup.Size = new System.Drawing.Size(517, 450);
            this._grdLookup.TabIndex = 2;
            this._grdLookup.CellDoubleClick += new CSEDataGrid.CellDoubleClickEventHandler(this.grdLookup_CellDoubleClick);
            // 
            // grdAncestorLookup
            // 
            this.grdAncestorLookup.ChildRecord = null;
            this.grdAncestorLookup.CustomEntityList = null;
            this.grdAncestorLookup.CustomTable = null;
            this.grdAncestorLookup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdAncestorLookup.Location = new System.Drawing.Point(0, 0);
            this.grdAncestorLookup.MetadataManager = null;
            this.grdAncestorLookup.Name = "grdAncestorLookup";
            this.grdAncestorLookup.ParentRecord = null;
            this.grdAncestorLookup.Relationship = null;
            this.grdAncestorLookup.ShowAddButton = true;
            this.grdAncestorLookup.ShowDeleteButton = true;
            this.grdAncestorLookup.ShowType = CSEDataGrid.ShowTypes.ParentRecords;
            this.grdAncestorLookup.Size = new System.Drawing.Size(517, 472);
            this.grdAncestorLookup.TabIndex = 2;
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this._chkShowAllRecords);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(517, 22);
            this.pnlTop.TabIndex = 3;
            // 
            // chkShowAllRecords
            // 
            this._chkShowAllRecords.AutoSize = true;
            this._chkShowAllRecords.Location = new System.Drawing.Point(3, 3);
            this._chkShowAllRecords.Name = "chkShowAllRecords";
            this._chkShowAllRecords.Size = new System.Drawing.Size(110, 17);
            this._chkShowAllRecords.TabIndex = 0;
            this._chkShowAllRecords.Text = "Show all records";
            this._chkShowAllRecords.UseVisualStyleBackColor = true;
            this._chkShowAllRecords.CheckedChanged += new System.EventHandler(this.chkShowAllRecords_CheckedChanged);
            //
            // LookupForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(517, 505);
            this.Controls.Add(this._grdLookup);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.flpnlButtonPanel);
            this.MinimizeBox = false;
            this.Name = "LookupForm";
            this.Text = "Data Lookup";
            this.Load += new System.EventHandler(this.LookupForm_Load);
            this.flpnlButtonPanel.ResumeLayout(false);
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        internal System.Windows.Forms.FlowLayoutPanel flpnlButtonPanel;
        internal System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button _btnOK;
        private CSEDataGrid _grdLookup;
        internal CSEDataGrid grdAncestorLookup;
        internal System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.CheckBox _chkShowAllRecords;

    }
}
