using System.Windows.Forms;

namespace TeldaFen.Grid
{
	partial class SectionControl
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

        internal Panel panelHeader;
        internal Label lblHeader;
        internal FlowLayoutPanel mainPanel;
        internal Panel pnlDelete;
        internal Panel pnlEdit;

        [System.Diagnostics.DebuggerNonUserCode()]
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

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.panelHeader = new System.Windows.Forms.Panel();
            this.lblHeader = new System.Windows.Forms.Label();
            this.mainPanel = new System.Windows.Forms.FlowLayoutPanel();
            this.pnlDelete = new System.Windows.Forms.Panel();
            this.pnlEdit = new System.Windows.Forms.Panel();
            this.panelHeader.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelHeader
            // 
            this.panelHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelHeader.Controls.Add(this.pnlEdit);
            this.panelHeader.Controls.Add(this.pnlDelete);
            this.panelHeader.Controls.Add(this.lblHeader);
            this.panelHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelHeader.Location = new System.Drawing.Point(0, 0);
            this.panelHeader.Name = "panelHeader";
            this.panelHeader.Size = new System.Drawing.Size(428, 29);
            this.panelHeader.TabIndex = 0;
            // 
            // lblHeader
            // 
            this.lblHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblHeader.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeader.Location = new System.Drawing.Point(3, 6);
            this.lblHeader.Name = "lblHeader";
            this.lblHeader.Size = new System.Drawing.Size(363, 17);
            this.lblHeader.TabIndex = 0;
            this.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblHeader.DragDrop += new System.Windows.Forms.DragEventHandler(this.lblHeader_DragDrop);
            this.lblHeader.DragEnter += new System.Windows.Forms.DragEventHandler(this.lblHeader_DragEnter);
            this.lblHeader.MouseDown += lblHeader_MouseDown;
            this.lblHeader.MouseMove += lblHeader_MouseMove;

            // 
            // mainPanel
            // 
            this.mainPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.mainPanel.Location = new System.Drawing.Point(0, 29);
            this.mainPanel.Name = "mainPanel";
            this.mainPanel.Size = new System.Drawing.Size(428, 231);
            this.mainPanel.TabIndex = 1;
            this.mainPanel.WrapContents = false;
            this.mainPanel.Resize += new System.EventHandler(this.SectionControl_Resize);
            // 
            // pnlDelete
            // 
            this.pnlDelete.BackColor = System.Drawing.Color.Transparent;
            this.pnlDelete.BackgroundImage = global::TeldaFen.Grid.Properties.Resources.spm;
            this.pnlDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlDelete.Location = new System.Drawing.Point(399, 4);
            this.pnlDelete.Name = "pnlDelete";
            this.pnlDelete.Size = new System.Drawing.Size(20, 20);
            this.pnlDelete.TabIndex = 1;
            this.pnlDelete.Visible = false;
            this.pnlDelete.MouseUp += new System.Windows.Forms.MouseEventHandler(this.panelDelete_Click);
            // 
            // pnlEdit
            // 
            this.pnlEdit.BackColor = System.Drawing.Color.Transparent;
            this.pnlEdit.BackgroundImage = global::TeldaFen.Grid.Properties.Resources.spn;
            this.pnlEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlEdit.Location = new System.Drawing.Point(369, 4);
            this.pnlEdit.Name = "pnlEdit";
            this.pnlEdit.Size = new System.Drawing.Size(20, 20);
            this.pnlEdit.TabIndex = 2;
            this.pnlEdit.Visible = false;
            this.pnlEdit.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lblHeader_Click);
            // 
            // SectionControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.mainPanel);
            this.Controls.Add(this.panelHeader);
            this.Name = "SectionControl";
            this.Size = new System.Drawing.Size(428, 260);
            this.Load += new System.EventHandler(this.SectionControl_Load);
            this.panelHeader.ResumeLayout(false);
            this.ResumeLayout(false);

        }		
	}
}
