#pragma warning disable CS0109
#pragma warning disable 0028
#pragma warning disable 0169
#pragma warning disable 1591
using Constants = TeldaFen.Licensing.Constants;
using AppInfo = TeldaFen.Licensing.AppInfo;

namespace TeldaFen.Grid
{
    partial class ExportSchema
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing & this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.lblTitle = new System.Windows.Forms.Label();
            this.chkExportMainEntities = new System.Windows.Forms.CheckBox();
            this._chkExportLayouts = new System.Windows.Forms.CheckBox();
            this.lblTitle1 = new System.Windows.Forms.Label();
            this.txtbxFileToExport = new System.Windows.Forms.TextBox();
            this._btnBrowse = new System.Windows.Forms.Button();
            this.txtbxLocation = new System.Windows.Forms.TextBox();
            this.lblTitle3 = new System.Windows.Forms.Label();
            this._chkExportCustomEntities = new System.Windows.Forms.CheckBox();
            this.lstbxEntitiesToExport = new System.Windows.Forms.CheckedListBox();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.lstbxLayouts = new System.Windows.Forms.CheckedListBox();
            this._chkExportACTScripts = new System.Windows.Forms.CheckBox();
            this.lstbxScriptsToExport = new System.Windows.Forms.CheckedListBox();
            this._chkExportTemplates = new System.Windows.Forms.CheckBox();
            this.lstbxTemplatesToExport = new System.Windows.Forms.CheckedListBox();
            this.grpbxExportOptions = new System.Windows.Forms.GroupBox();
            this.flowLayoutPanel1.SuspendLayout();
            this.grpbxExportOptions.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 490);
            this.pnlFooter.Size = new System.Drawing.Size(443, 31);
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle.Location = new System.Drawing.Point(19, 47);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(319, 13);
            this.lblTitle.TabIndex = 3;
            this.lblTitle.Text = "Items:";
            // 
            // chkExportMainEntities
            // 
            this.chkExportMainEntities.AutoSize = true;
            this.chkExportMainEntities.BackColor = System.Drawing.Color.Transparent;
            this.chkExportMainEntities.Location = new System.Drawing.Point(3, 96);
            this.chkExportMainEntities.Name = "chkExportMainEntities";
            this.chkExportMainEntities.Size = new System.Drawing.Size(384, 17);
            this.chkExportMainEntities.TabIndex = 4;
            this.chkExportMainEntities.Text = "Export App Entity Information (including attributes and relationships - ignores M" +
    "ain Data)";
            this.chkExportMainEntities.UseVisualStyleBackColor = false;
            // 
            // chkExportLayouts
            // 
            this._chkExportLayouts.AutoSize = true;
            this._chkExportLayouts.BackColor = System.Drawing.Color.Transparent;
            this._chkExportLayouts.Location = new System.Drawing.Point(3, 119);
            this._chkExportLayouts.Name = "chkExportLayouts";
            this._chkExportLayouts.Size = new System.Drawing.Size(217, 17);
            this._chkExportLayouts.TabIndex = 5;
            this._chkExportLayouts.Text = "Export Layouts";
            this._chkExportLayouts.UseVisualStyleBackColor = false;
            this._chkExportLayouts.CheckedChanged += new System.EventHandler(this.chkExportLayouts_CheckedChanged);
            // 
            // lblTitle1
            // 
            this.lblTitle1.AutoSize = true;
            this.lblTitle1.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle1.Location = new System.Drawing.Point(6, 18);
            this.lblTitle1.Name = "lblTitle1";
            this.lblTitle1.Size = new System.Drawing.Size(49, 13);
            this.lblTitle1.TabIndex = 6;
            this.lblTitle1.Text = "Name:";
            // 
            // txtbxFileToExport
            // 
            this.txtbxFileToExport.Location = new System.Drawing.Point(71, 15);
            this.txtbxFileToExport.Name = "txtbxFileToExport";
            this.txtbxFileToExport.Size = new System.Drawing.Size(287, 20);
            this.txtbxFileToExport.TabIndex = 7;
            // 
            // btnBrowse
            // 
            this._btnBrowse.Location = new System.Drawing.Point(364, 13);
            this._btnBrowse.Name = "btnBrowse";
            this._btnBrowse.Size = new System.Drawing.Size(25, 23);
            this._btnBrowse.TabIndex = 8;
            this._btnBrowse.Text = "...";
            this._btnBrowse.UseVisualStyleBackColor = true;
            this._btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // txtbxLocation
            // 
            this.txtbxLocation.Location = new System.Drawing.Point(71, 41);
            this.txtbxLocation.Name = "txtbxLocation";
            this.txtbxLocation.Size = new System.Drawing.Size(287, 20);
            this.txtbxLocation.TabIndex = 9;
            // 
            // lblTitle3
            // 
            this.lblTitle3.AutoSize = true;
            this.lblTitle3.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle3.Location = new System.Drawing.Point(6, 44);
            this.lblTitle3.Name = "lblTitle3";
            this.lblTitle3.Size = new System.Drawing.Size(60, 13);
            this.lblTitle3.TabIndex = 10;
            this.lblTitle3.Text = "Location:";
            // 
            // chkExportCustomEntities
            // 
            this._chkExportCustomEntities.AutoSize = true;
            this._chkExportCustomEntities.BackColor = System.Drawing.Color.Transparent;
            this._chkExportCustomEntities.Checked = true;
            this._chkExportCustomEntities.CheckState = System.Windows.Forms.CheckState.Checked;
            this._chkExportCustomEntities.Location = new System.Drawing.Point(3, 3);
            this._chkExportCustomEntities.Name = "chkExportCustomEntities";
            this._chkExportCustomEntities.Size = new System.Drawing.Size(211, 17);
            this._chkExportCustomEntities.TabIndex = 11;
            this._chkExportCustomEntities.Text = "Export Custom Entities (Data Structure)";
            this._chkExportCustomEntities.UseVisualStyleBackColor = false;
            this._chkExportCustomEntities.CheckedChanged += new System.EventHandler(this.chkExportCustomEntities_CheckedChanged);
            // 
            // lstbxEntitiesToExport
            // 
            this.lstbxEntitiesToExport.CheckOnClick = true;
            this.lstbxEntitiesToExport.FormattingEnabled = true;
            this.lstbxEntitiesToExport.Location = new System.Drawing.Point(3, 26);
            this.lstbxEntitiesToExport.Name = "lstbxEntitiesToExport";
            this.lstbxEntitiesToExport.Size = new System.Drawing.Size(342, 64);
            this.lstbxEntitiesToExport.TabIndex = 13;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoScroll = true;
            this.flowLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            this.flowLayoutPanel1.Controls.Add(this._chkExportCustomEntities);
            this.flowLayoutPanel1.Controls.Add(this.lstbxEntitiesToExport);
            this.flowLayoutPanel1.Controls.Add(this.chkExportMainEntities);
            this.flowLayoutPanel1.Controls.Add(this._chkExportLayouts);
            this.flowLayoutPanel1.Controls.Add(this.lstbxLayouts);
            this.flowLayoutPanel1.Controls.Add(this._chkExportACTScripts);
            this.flowLayoutPanel1.Controls.Add(this.lstbxScriptsToExport);
            this.flowLayoutPanel1.Controls.Add(this._chkExportTemplates);
            this.flowLayoutPanel1.Controls.Add(this.lstbxTemplatesToExport);
            this.flowLayoutPanel1.Controls.Add(this.grpbxExportOptions);
            this.flowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(17, 66);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(408, 415);
            this.flowLayoutPanel1.TabIndex = 14;
            this.flowLayoutPanel1.WrapContents = false;
            // 
            // lstbxLayouts
            // 
            this.lstbxLayouts.CheckOnClick = true;
            this.lstbxLayouts.FormattingEnabled = true;
            this.lstbxLayouts.Location = new System.Drawing.Point(3, 142);
            this.lstbxLayouts.Name = "lstbxLayouts";
            this.lstbxLayouts.Size = new System.Drawing.Size(342, 64);
            this.lstbxLayouts.TabIndex = 17;
            this.lstbxLayouts.Visible = false;
            // 
            // chkExportACTScripts
            // 
            this._chkExportACTScripts.AutoSize = true;
            this._chkExportACTScripts.Location = new System.Drawing.Point(3, 212);
            this._chkExportACTScripts.Name = "chkExportACTScripts";
            this._chkExportACTScripts.Size = new System.Drawing.Size(245, 17);
            this._chkExportACTScripts.TabIndex = 14;
            this._chkExportACTScripts.Text = "Export Global Scripts (ACT .NET Scripting Engine)";
            this._chkExportACTScripts.UseVisualStyleBackColor = true;
            this._chkExportACTScripts.CheckedChanged += new System.EventHandler(this.chkExportACTScripts_CheckedChanged);
            // 
            // lstbxScriptsToExport
            // 
            this.lstbxScriptsToExport.CheckOnClick = true;
            this.lstbxScriptsToExport.FormattingEnabled = true;
            this.lstbxScriptsToExport.Location = new System.Drawing.Point(3, 235);
            this.lstbxScriptsToExport.Name = "lstbxScriptsToExport";
            this.lstbxScriptsToExport.Size = new System.Drawing.Size(342, 64);
            this.lstbxScriptsToExport.TabIndex = 18;
            this.lstbxScriptsToExport.Visible = false;
            // 
            // chkExportTemplates
            // 
            this._chkExportTemplates.AutoSize = true;
            this._chkExportTemplates.BackColor = System.Drawing.Color.Transparent;
            this._chkExportTemplates.Location = new System.Drawing.Point(3, 305);
            this._chkExportTemplates.Name = "chkExportTemplates";
            this._chkExportTemplates.Size = new System.Drawing.Size(188, 17);
            this._chkExportTemplates.TabIndex = 15;
            this._chkExportTemplates.Text = "Export Templates";
            this._chkExportTemplates.UseVisualStyleBackColor = false;
            this._chkExportTemplates.CheckedChanged += new System.EventHandler(this.chkExportTemplates_CheckedChanged);
            // 
            // lstbxTemplatesToExport
            // 
            this.lstbxTemplatesToExport.CheckOnClick = true;
            this.lstbxTemplatesToExport.FormattingEnabled = true;
            this.lstbxTemplatesToExport.Location = new System.Drawing.Point(3, 328);
            this.lstbxTemplatesToExport.Name = "lstbxTemplatesToExport";
            this.lstbxTemplatesToExport.Size = new System.Drawing.Size(342, 64);
            this.lstbxTemplatesToExport.TabIndex = 16;
            this.lstbxTemplatesToExport.Visible = false;
            // 
            // grpbxExportOptions
            // 
            this.grpbxExportOptions.Controls.Add(this.txtbxFileToExport);
            this.grpbxExportOptions.Controls.Add(this.lblTitle1);
            this.grpbxExportOptions.Controls.Add(this.txtbxLocation);
            this.grpbxExportOptions.Controls.Add(this._btnBrowse);
            this.grpbxExportOptions.Controls.Add(this.lblTitle3);
            this.grpbxExportOptions.Location = new System.Drawing.Point(3, 398);
            this.grpbxExportOptions.Name = "grpbxExportOptions";
            this.grpbxExportOptions.Size = new System.Drawing.Size(394, 66);
            this.grpbxExportOptions.TabIndex = 15;
            this.grpbxExportOptions.TabStop = false;
            this.grpbxExportOptions.Text = "File";
            // 
            // ExportSchema
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(443, 521);
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.lblTitle);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ExportSchema";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "";
            this.Title = "";
            this.Load += new System.EventHandler(this.ExportSchema_Load);
            this.Controls.SetChildIndex(this.lblTitle, 0);
            this.Controls.SetChildIndex(this.flowLayoutPanel1, 0);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.flowLayoutPanel1.ResumeLayout(false);
            this.flowLayoutPanel1.PerformLayout();
            this.grpbxExportOptions.ResumeLayout(false);
            this.grpbxExportOptions.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.CheckBox chkExportMainEntities;
        private System.Windows.Forms.CheckBox _chkExportLayouts;
        internal System.Windows.Forms.Label lblTitle1;
        internal System.Windows.Forms.TextBox txtbxFileToExport;
        private System.Windows.Forms.Button _btnBrowse;
        internal System.Windows.Forms.TextBox txtbxLocation;
        internal System.Windows.Forms.Label lblTitle3;
        private System.Windows.Forms.CheckBox _chkExportCustomEntities;
        internal System.Windows.Forms.CheckedListBox lstbxEntitiesToExport;
        internal System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.CheckBox _chkExportACTScripts;
        private System.Windows.Forms.CheckBox _chkExportTemplates;
        internal System.Windows.Forms.CheckedListBox lstbxTemplatesToExport;
        internal System.Windows.Forms.GroupBox grpbxExportOptions;
        internal System.Windows.Forms.CheckedListBox lstbxLayouts;
        internal System.Windows.Forms.CheckedListBox lstbxScriptsToExport;

        internal System.Windows.Forms.CheckBox chkExportLayouts
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _chkExportLayouts;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_chkExportLayouts != null)
                    _chkExportLayouts.CheckedChanged -= new System.EventHandler(this.chkExportLayouts_CheckedChanged);
                _chkExportLayouts = value;
                if (_chkExportLayouts != null)
                    _chkExportLayouts.CheckedChanged += new System.EventHandler(this.chkExportLayouts_CheckedChanged);
            }
        }

        internal System.Windows.Forms.Button btnBrowse
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _btnBrowse;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnBrowse != null)
                    _btnBrowse.Click -= new System.EventHandler(this.btnBrowse_Click);
                _btnBrowse = value;
                if (_btnBrowse != null)
                    _btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            }
        }

        internal System.Windows.Forms.CheckBox chkExportCustomEntities
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _chkExportCustomEntities;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_chkExportCustomEntities != null)
                    _chkExportCustomEntities.CheckedChanged -= new System.EventHandler(this.chkExportCustomEntities_CheckedChanged);
                _chkExportCustomEntities = value;
                if (_chkExportCustomEntities != null)
                    _chkExportCustomEntities.CheckedChanged += new System.EventHandler(this.chkExportCustomEntities_CheckedChanged);
            }
        }

        internal System.Windows.Forms.CheckBox chkExportACTScripts
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _chkExportACTScripts;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_chkExportACTScripts != null)
                    _chkExportACTScripts.CheckedChanged -= new System.EventHandler(this.chkExportACTScripts_CheckedChanged);
                _chkExportACTScripts = value;
                if (_chkExportACTScripts != null)
                    _chkExportACTScripts.CheckedChanged += new System.EventHandler(this.chkExportACTScripts_CheckedChanged);
            }
        }

        internal System.Windows.Forms.CheckBox chkExportTemplates
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _chkExportTemplates;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_chkExportTemplates != null)
                    _chkExportTemplates.CheckedChanged -= new System.EventHandler(this.chkExportTemplates_CheckedChanged);
                _chkExportTemplates = value;
                if (_chkExportTemplates != null)
                    _chkExportTemplates.CheckedChanged += new System.EventHandler(this.chkExportTemplates_CheckedChanged);
            }
        }
    }
}
#pragma warning restore CS0109
#pragma warning restore 0028
#pragma warning restore 0169
#pragma warning restore 1591
