/*
 * Shows a fixed dialog listing a table's field descriptors and its relationships in two list
 * boxes, leaving out entries the optional screen already contains. The Load handler fills both
 * lists. Accept or a double-click copies the current selections into SelectedItems and
 * SelectedGrids for the caller to read after the dialog closes. Button1 carries DialogResult OK,
 * so clicking it also ends a modal dialog, while the double-click handlers set OK and close
 * themselves.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
	public class FieldList : System.Windows.Forms.Form
	{
		public FieldList(CustomTable c) : base()
		{
			InitializeComponent();
			// These subscriptions make the selection copy also run from these events, alongside
			// the handlers wired in InitializeComponent.
			lstFields.DoubleClick += Button1_Click;
			Button1.Click += Button1_Click;
			lstGrids.DoubleClick += Button1_Click;
            this.Table = c;
		}

        public FieldList(CustomTable c, TeldaFen.Grid.Layout.Screen s) : base()
        {
            InitializeComponent();
            lstFields.DoubleClick += Button1_Click;
            Button1.Click += Button1_Click;
            lstGrids.DoubleClick += Button1_Click;

			this.Table = c;
            this.Screen = s;
        }

        private CustomTable Table;

        private TeldaFen.Grid.Layout.Screen Screen;

		/// <summary>
		/// The <see cref="FieldClass"/> objects selected by the user.
		/// </summary>
		public FieldClass[] SelectedItems { get; set; }

		/// <summary>
		/// The <see cref="Relationship"/> objects (related grids) selected by the user.
		/// </summary>
		public Relationship[] SelectedGrids { get; set; }

		private void FieldList_Load(object sender, EventArgs e)
		{
			lstFields.DisplayMember = "Colname";
		    foreach (FieldClass f in Table.FieldDescriptors)
		    {
		        // A null screen turns filtering off, so every field is listed.
		        if (Screen == null || !Screen.ContainsField(f))
		        {
		            lstFields.Items.Add(f);
		        }
		    }
		    lstGrids.DisplayMember = "GridName";
			foreach (Relationship g in Table.Relationships)
			{
                if (Screen == null || !Screen.ContainsGrid(g))
				{
					// Lists a relationship only when its parent table is none of the three
					// excluded names and matches this table's name ignoring case; a null table
					// name compares as empty.
					if (g.ParentTableName != "EXCLUDED_PARENT_1" && g.ParentTableName != "EXCLUDED_PARENT_2" && g.ParentTableName != "EXCLUDED_PARENT_3" && g.ParentTableName.ToLower() == (Table.Name ?? "").ToLower())
					{
						lstGrids.Items.Add(g);
					}
				}
			}
		}

		/// <summary>
		/// Handles the Click event of the Button1 control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
		private void Button1_Click(object sender, EventArgs e)
        {
            // Array.Resize creates a new array when the property is still null, so an empty
            // selection yields a zero-length array, not null.
            FieldClass[] fields = SelectedItems;
            Array.Resize(ref fields, lstFields.SelectedItems.Count);
            SelectedItems = fields;
			// The array was sized to the selected count, so CopyTo fills it exactly.
			lstFields.SelectedItems.CopyTo(this.SelectedItems, 0);
            Relationship[] grids = SelectedGrids;
		    // lstGrids keeps the default single selection mode, so this holds at most one
		    // relationship.
		    Array.Resize(ref grids, lstGrids.SelectedItems.Count);
            SelectedGrids = grids;
            lstGrids.SelectedItems.CopyTo(this.SelectedGrids, 0);
		}

		private void OnDoubleClickList(object sender, EventArgs e)
		{
			// Copies the selection first, so the caller sees it once the dialog returns OK.
			Button1_Click(null, null);
			DialogResult = DialogResult.OK;
			Close();
		}

		private void Button1_Click1(object sender, EventArgs e)
		{
			Button1_Click(null, null);
			DialogResult = DialogResult.OK;
			Close();
		}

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

		private IContainer components;

		internal System.Windows.Forms.ListBox lstFields;
		internal System.Windows.Forms.ListBox lstGrids;
		internal System.Windows.Forms.Button Button1;
		internal System.Windows.Forms.FlowLayoutPanel toolStrip1;
		internal System.Windows.Forms.Label toolStripLabel2;
        internal System.Windows.Forms.Label isLastLabel;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar SVBExplorerBar;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl FieldContainer;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl GridContainer;
        /// <summary>
        /// Added to the bar but in no group, and hidden.
        /// </summary>
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl FilterContainer;
        private System.Windows.Forms.Panel buttonPanel;

		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance Appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance Appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup UltraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance Appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance Appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance Appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup UltraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			this.lstFields = new System.Windows.Forms.ListBox();
			this.lstGrids = new System.Windows.Forms.ListBox();
			this.Button1 = new System.Windows.Forms.Button();
			this.toolStrip1 = new System.Windows.Forms.FlowLayoutPanel();
			this.toolStripLabel2 = new System.Windows.Forms.Label();
			this.isLastLabel = new System.Windows.Forms.Label();
			this.SVBExplorerBar = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
			this.FieldContainer = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			this.FilterContainer = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			this.GridContainer = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
			this.buttonPanel = new System.Windows.Forms.Panel();
			this.FieldContainer.SuspendLayout();
			this.GridContainer.SuspendLayout();
			this.toolStrip1.SuspendLayout();
			this.buttonPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.SVBExplorerBar).BeginInit();
			this.SVBExplorerBar.SuspendLayout();
			this.SuspendLayout();
			//
			//lstFields
			//
			this.lstFields.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lstFields.FormattingEnabled = true;
			this.lstFields.Location = new System.Drawing.Point(0, 13);
			this.lstFields.Name = "lstFields";
			this.lstFields.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
			this.lstFields.Size = new System.Drawing.Size(376, 227);
			this.lstFields.Sorted = true;
			this.lstFields.TabIndex = 0;
			this.lstFields.DoubleClick += new System.EventHandler(this.OnDoubleClickList);
			//
			//lstGrids
			//
			this.lstGrids.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lstGrids.FormattingEnabled = true;
			this.lstGrids.Location = new System.Drawing.Point(0, 44);
			this.lstGrids.Name = "lstGrids";
			this.lstGrids.Size = new System.Drawing.Size(376, 61);
			this.lstGrids.TabIndex = 3;
			this.lstGrids.DoubleClick += new System.EventHandler(this.Button1_Click1);
			//
			//Button1
			//
			this.Button1.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Button1.Location = new System.Drawing.Point(77, 3);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 2;
			this.Button1.Text = "&Accept";
			this.Button1.UseVisualStyleBackColor = true;

			//
			//toolStripLabel2
			//
			this.toolStripLabel2.BackColor = System.Drawing.Color.Transparent;
			this.toolStripLabel2.Location = new System.Drawing.Point(0, 0);
			this.toolStripLabel2.Name = "toolStripLabel2";
			this.toolStripLabel2.Size = new System.Drawing.Size(376, 44);
			this.toolStripLabel2.TabIndex = 5;
			this.toolStripLabel2.Text = "Related Grids";
			this.toolStripLabel2.Dock = System.Windows.Forms.DockStyle.Top;
			//
			//isLastLabel
			//
			this.isLastLabel.AutoSize = true;
			this.isLastLabel.BackColor = System.Drawing.Color.Transparent;
			this.isLastLabel.Location = new System.Drawing.Point(0, 0);
			this.isLastLabel.Name = "isLastLabel";
			this.isLastLabel.Size = new System.Drawing.Size(222, 13);
			this.isLastLabel.TabIndex = 4;
			this.isLastLabel.Dock = System.Windows.Forms.DockStyle.Top;
			this.isLastLabel.Text = "Fields";
			//
			//toolStrip1
			//
			this.toolStrip1.Controls.Add(this.buttonPanel);
			this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.toolStrip1.Location = new System.Drawing.Point(0, 474);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.Size = new System.Drawing.Size(425, 33);
			this.toolStrip1.TabIndex = 2;
			this.toolStrip1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
			//
			//buttonPanel
			//
			this.buttonPanel.Controls.Add(this.Button1);
			this.buttonPanel.Location = new System.Drawing.Point(262, 3);
			this.buttonPanel.Name = "buttonPanel";
			this.buttonPanel.Size = new System.Drawing.Size(160, 30);
			this.buttonPanel.TabIndex = 2;
			//
			//SVBExplorerBar
			//
            Appearance1.BackColor = System.Drawing.Color.White;
            Appearance1.BackColor2 = System.Drawing.Color.White;
            this.SVBExplorerBar.Controls.Add(this.FieldContainer);
            this.SVBExplorerBar.Controls.Add(this.FilterContainer);
            this.SVBExplorerBar.Controls.Add(this.GridContainer);
            UltraExplorerBarGroup1.Container = this.FieldContainer;
            UltraExplorerBarGroup1.Settings.AppearancesSmall.ActiveAppearance = Appearance4;
            Appearance4.BackColor = System.Drawing.Color.WhiteSmoke;
            Appearance3.BackColor = System.Drawing.Color.WhiteSmoke;
            UltraExplorerBarGroup1.Settings.AppearancesSmall.Appearance = Appearance3;
            UltraExplorerBarGroup1.Settings.ContainerHeight = 240;
            UltraExplorerBarGroup1.Text = "Key Fields";
            UltraExplorerBarGroup2.Container = this.GridContainer;
            UltraExplorerBarGroup2.Settings.AppearancesSmall.ActiveAppearance = Appearance5;
            Appearance5.BackColor = System.Drawing.Color.WhiteSmoke;
            Appearance2.BackColor = System.Drawing.Color.WhiteSmoke;
            UltraExplorerBarGroup2.Settings.AppearancesSmall.Appearance = Appearance2;
            UltraExplorerBarGroup2.Settings.ContainerHeight = 105;
            UltraExplorerBarGroup2.Text = "Grids";
            this.SVBExplorerBar.Appearance = Appearance1;
            this.SVBExplorerBar.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] { UltraExplorerBarGroup1, UltraExplorerBarGroup2 });
            this.SVBExplorerBar.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.SVBExplorerBar.Location = new System.Drawing.Point(0, 0);
            this.SVBExplorerBar.Name = "SVBExplorerBar";
            this.SVBExplorerBar.Size = new System.Drawing.Size(425, 474);
            this.SVBExplorerBar.TabIndex = 6;
            this.SVBExplorerBar.Dock = System.Windows.Forms.DockStyle.Fill;
			//
			//FieldContainer
			//
			this.FieldContainer.Controls.Add(this.lstFields);
			this.FieldContainer.Controls.Add(this.isLastLabel);
			this.FieldContainer.Location = new System.Drawing.Point(28, 47);
			this.FieldContainer.Name = "FieldContainer";
			this.FieldContainer.Size = new System.Drawing.Size(376, 240);
			this.FieldContainer.TabIndex = 0;
			//
			//GridContainer
			//
			this.GridContainer.Controls.Add(this.lstGrids);
			this.GridContainer.Controls.Add(this.toolStripLabel2);
			this.GridContainer.Location = new System.Drawing.Point(28, 344);
			this.GridContainer.Name = "GridContainer";
			this.GridContainer.Size = new System.Drawing.Size(376, 105);
			this.GridContainer.TabIndex = 2;
			//
			//FilterContainer
			//
			this.FilterContainer.Location = new System.Drawing.Point(0, 0);
			this.FilterContainer.Name = "FilterContainer";
			this.FilterContainer.Size = new System.Drawing.Size(200, 99);
			this.FilterContainer.TabIndex = 1;
			this.FilterContainer.Visible = false;
			//
			//FieldList
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(425, 507);
			this.ControlBox = false;
			this.Controls.Add(this.SVBExplorerBar);
			this.Controls.Add(this.toolStrip1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FieldList";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Key Fields";
			this.Load += new System.EventHandler(this.FieldList_Load);
			this.FieldContainer.ResumeLayout(false);
			this.FieldContainer.PerformLayout();
			this.GridContainer.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
			this.buttonPanel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)this.SVBExplorerBar).EndInit();
			this.SVBExplorerBar.ResumeLayout(false);
			this.ResumeLayout(false);
		}

	}
}
