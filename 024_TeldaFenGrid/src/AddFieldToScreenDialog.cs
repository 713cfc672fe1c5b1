/*
 * Hands each entry double-clicked in the explorer bar to the owning sub-entity form, which adds it
 * to the screen. An entry's Tag holds either a FieldClass or a Relationship, and the handler picks
 * the form method by that type, then drops the entry from its group. Closing the dialog re-enables
 * the form's add-field button. A nested comparer orders FieldClass objects by display name.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
	public class AddFieldToScreenDialog : BaseDialog
	{
		#region Controls		
			   
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar lstFields;
		internal System.Windows.Forms.Label lblListHeader;
		internal System.Windows.Forms.Label lblProperties;
		#endregion

        //-------------------------------------------------------------------------------
        //Constructor, Destructor
        //-------------------------------------------------------------------------------
        #region constructor / destructor
        public AddFieldToScreenDialog()
		{
			InitializeComponent();
			this.ShowCancelButton = true;
			this.ShowOKButton = true;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#endregion // constructor / destructor

		private CustomTable Table;
		private TeldaFen.Grid.Layout.Screen Screen;
		/// <summary>
		/// Both event handlers dereference this, so it must be set before an item is double-clicked
		/// or the dialog closes.
		/// </summary>
		private SubEntityForm SubEntityForm;
        private Relationship[] Grids;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem ultraExplorerBarItem1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem();
			this.lstFields = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
			this.lblListHeader = new System.Windows.Forms.Label();
			this.lblProperties = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.lstFields)).BeginInit();
			this.SuspendLayout();
			// 
			// pnlFooter
			// 
			this.pnlFooter.Location = new System.Drawing.Point(0, 511);
			this.pnlFooter.Size = new System.Drawing.Size(670, 31);
			// 
			// lstFields
			// 
			this.lstFields.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left)));
			ultraExplorerBarItem1.Text = "";
			ultraExplorerBarGroup1.Items.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem[] {
				ultraExplorerBarItem1});
			ultraExplorerBarGroup1.Text = "";
			this.lstFields.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
				ultraExplorerBarGroup1});
			this.lstFields.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False;
			this.lstFields.Location = new System.Drawing.Point(5, 42);
			this.lstFields.Name = "";
			this.lstFields.Size = new System.Drawing.Size(395, 469);
			this.lstFields.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.VisualStudio2005Toolbox;
			this.lstFields.TabIndex = 3;
			this.lstFields.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007;
			this.lstFields.ItemDoubleClick += new Infragistics.Win.UltraWinExplorerBar.ItemDoubleClickEventHandler(this.lstFields_ItemDoubleClick);
			// 
			// lblListHeader
			// 
			this.lblListHeader.Location = new System.Drawing.Point(406, 42);
			this.lblListHeader.Name = "";
			this.lblListHeader.Size = new System.Drawing.Size(263, 46);
			this.lblListHeader.TabIndex = 4;
			this.lblListHeader.Text = "";
			// 
			// lblProperties
			// 
			this.lblProperties.Location = new System.Drawing.Point(406, 88);
			this.lblProperties.Name = "";
			this.lblProperties.Size = new System.Drawing.Size(252, 31);
			this.lblProperties.TabIndex = 5;
			this.lblProperties.Text = "";
			// 
			// AddFieldToScreenDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.ClientSize = new System.Drawing.Size(670, 542);
			this.Controls.Add(this.lstFields);
			this.Controls.Add(this.lblProperties);
			this.Controls.Add(this.lblListHeader);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "";
			this.ShowCancelButton = true;
			this.ShowOKButton = true;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "";
			this.Title = "";
			this.Closed += new System.EventHandler(this.AddFieldToScreenDialog_Closed);
			this.Controls.SetChildIndex(this.lblListHeader, 0);
			this.Controls.SetChildIndex(this.lblProperties, 0);
			this.Controls.SetChildIndex(this.lstFields, 0);
			this.Controls.SetChildIndex(this.pnlFooter, 0);
			((System.ComponentModel.ISupportInitialize)(this.lstFields)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

        //-------------------------------------------------------------------------------
        //Methods
        //-------------------------------------------------------------------------------
        //===============================================================================
        // Event handlers
        //===============================================================================
        #region event handler
        private void lstFields_ItemDoubleClick(object sender, Infragistics.Win.UltraWinExplorerBar.ItemEventArgs e)
		{
			// Only the exact runtime type FieldClass takes this branch; any other tag is cast to
			// Relationship.
			if(e.Item.Tag.GetType() == typeof(FieldClass))
			{
				SubEntityForm.AddFieldToScreen((FieldClass) e.Item.Tag);
			}
			else
			{
				SubEntityForm.AddGridToScreen((Relationship) e.Item.Tag);
			}
			// Once added, the entry leaves its group, so the same field or grid cannot be
			// double-clicked in again.
			lstFields.Groups[e.Item.Group.Key].Items.Remove(e.Item);
		}

		private void AddFieldToScreenDialog_Closed(object sender, System.EventArgs e)
		{
			// Closed fires on every close, by OK, Cancel or the window frame, so the button is
			// restored in all cases.
			SubEntityForm.btnAddField.Enabled = true;
		}
		#endregion event handler


		#region protected function
		/// <summary>
		/// This is where the Save logic is executed
		/// </summary>		
		protected override void btnOK_Click(object sender, System.EventArgs e)
		{	
			// Closing here raises Closed, which re-enables the form's add-field button.
			base.btnOK_Click (sender, e);
			this.Close();
		}


		#endregion //protected function

		#region Sort class
		public class FieldSort : IComparer
		{
			public int Compare( object x, object y )
			{
				FieldClass i_objField;
				FieldClass j_objField;
				i_objField = (FieldClass) x;
				j_objField = (FieldClass) y;

				// A null display name sorts as empty, so null against "Name" returns -1.
				string i_strName = i_objField.DisplayName ?? "";
				string j_strName = j_objField.DisplayName ?? "";

				if (i_strName == j_strName)
				{
					return 0;
				}
				else
				{
					if (String.Compare(i_strName, j_strName) < 0 ) 
					{
						return -1;
					}
					else
					{
						return 1;
					}
				}
			}
		} 
		#endregion
    }
}
