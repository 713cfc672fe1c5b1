namespace TeldaFen.Grid
{
    using System;

    using System.ComponentModel;
    using System.Diagnostics;
    using System.Windows.Forms;
    using System.Drawing;

    using Infragistics.Win.UltraWinProgressBar;

    public partial class ImportDataFromACT : Act.UI.Core.BaseDialog
    {
        private System.ComponentModel.IContainer components;
        internal TableLayoutPanel ImportFields;
        internal Panel topPanel;
        internal Label topPanelLabel;
        internal UltraProgressBar pbProgress;
        internal Panel topPanelInner;
        private ComboBox _cboTable;
        internal Label label4;

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImportDataFromACT));
            this.ImportFields = new System.Windows.Forms.TableLayoutPanel();
            this.topPanel = new System.Windows.Forms.Panel();
            this.topPanelLabel = new System.Windows.Forms.Label();
            this.pbProgress = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
            this.topPanelInner = new System.Windows.Forms.Panel();
            this._cboTable = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.topPanel.SuspendLayout();
            this.topPanelInner.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 480);
            this.pnlFooter.Size = new System.Drawing.Size(613, 31);
            // 
            // ImportFields
            // 
            this.ImportFields.AutoScroll = true;
            this.ImportFields.ColumnCount = 1;
            this.ImportFields.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0F));
            this.ImportFields.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ImportFields.Location = new System.Drawing.Point(0, 121);
            this.ImportFields.Name = "ImportFields";
            this.ImportFields.RowCount = 1;
            this.ImportFields.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.ImportFields.Size = new System.Drawing.Size(613, 342);
            this.ImportFields.TabIndex = 3;
            // 
            // topPanel
            // 
            this.topPanel.Controls.Add(this.topPanelLabel);
            this.topPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.topPanel.Location = new System.Drawing.Point(0, 36);
            this.topPanel.Name = "topPanel";
            this.topPanel.Size = new System.Drawing.Size(613, 60);
            this.topPanel.TabIndex = 4;
            // 
            // topPanelLabel
            // 
            this.topPanelLabel.Location = new System.Drawing.Point(3, 3);
            this.topPanelLabel.Name = "topPanelLabel";
            this.topPanelLabel.Size = new System.Drawing.Size(606, 56);
            this.topPanelLabel.TabIndex = 0;
            this.topPanelLabel.Text = resources.GetString("topPanelLabel.Text");
            // 
            // pbProgress
            // 
            this.pbProgress.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pbProgress.Location = new System.Drawing.Point(0, 463);
            this.pbProgress.Name = "pbProgress";
            this.pbProgress.Size = new System.Drawing.Size(613, 17);
            this.pbProgress.TabIndex = 5;
            this.pbProgress.Text = "Progress";
            // 
            // topPanelInner
            // 
            this.topPanelInner.Controls.Add(this._cboTable);
            this.topPanelInner.Controls.Add(this.label4);
            this.topPanelInner.Dock = System.Windows.Forms.DockStyle.Top;
            this.topPanelInner.Location = new System.Drawing.Point(0, 96);
            this.topPanelInner.Name = "topPanelInner";
            this.topPanelInner.Size = new System.Drawing.Size(613, 25);
            this.topPanelInner.TabIndex = 6;
            // 
            // _cboTable
            // 
            this._cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboTable.FormattingEnabled = true;
            this._cboTable.Location = new System.Drawing.Point(43, 2);
            this._cboTable.Name = "_cboTable";
            this._cboTable.Size = new System.Drawing.Size(184, 21);
            this._cboTable.TabIndex = 1;
            this._cboTable.SelectedIndexChanged += new System.EventHandler(this.cboTable_SelectedIndexChanged);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(3, 6);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(34, 13);
            this.label4.TabIndex = 0;
            this.label4.Text = "Table";
            // 
            // ImportDataFromACT
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(613, 511);
            this.Controls.Add(this.ImportFields);
            this.Controls.Add(this.topPanelInner);
            this.Controls.Add(this.pbProgress);
            this.Controls.Add(this.topPanel);
            this.Name = "ImportDataFromACT";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Import Data From ACT!";
            this.Title = "Import Data From ACT!";
            this.Load += new System.EventHandler(this.ImportDataFromACT_Load);
            this.Controls.SetChildIndex(this.topPanel, 0);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pbProgress, 0);
            this.Controls.SetChildIndex(this.topPanelInner, 0);
            this.Controls.SetChildIndex(this.ImportFields, 0);
            this.topPanel.ResumeLayout(false);
            this.topPanelInner.ResumeLayout(false);
            this.topPanelInner.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
