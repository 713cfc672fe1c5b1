/*
 * A row for one asset: a label with the asset text and a Delete button, which can be dragged onto
 * a sibling to change its place in the shared parent. Pressing the mouse on the control starts a
 * drag that carries the control itself as data. The drop handler moves the dragged control to the
 * target's index in the parent's Controls collection. Delete asks for confirmation, removes the
 * label and button, and raises AssetDeleted.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Drawing;

using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.WinUI.Forms;

using Norreren.Logging;

namespace Norreren.SalesCloser.WinUI.BaseControls
{
	/// <summary>
	/// Summary description for SMAssetControl.
	/// </summary>
	public class SMAssetControl : System.Windows.Forms.UserControl
	{
		#region "Events"
		/// <summary>
		/// Raised only after the user confirms the delete, with this control as the sender.
		/// </summary>
		public event DelegateAssetDeleted AssetDeleted;
		#endregion

		#region Logging Declaration
		/// <summary>
		/// Static, so one logger serves every instance; it records drop failures.
		/// </summary>
		static ILogger log = LogManager.GetLogger("SalesCloser");
		#endregion

		#region "Windows Form Items"
		/// <summary>
		/// Public field, so code outside the control can read or set the asset text.
		/// </summary>
		public System.Windows.Forms.Label lblAsset;
		private System.Windows.Forms.Button btnDelete;
		#endregion

		#region "Class Data"
	    /// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.OpenFileDialog ofdAddAsset;
		#endregion

		/// <summary>
		/// Class constructor.
		/// </summary>
		public SMAssetControl()
		{
			InitializeComponent();

			// DragEnter and DragDrop are raised on this control only while AllowDrop is true.
			this.AllowDrop = true;
			this.MouseDown += new MouseEventHandler(SMAssetControl_MouseDown);
			this.DragEnter += new DragEventHandler(SMAssetControl_DragEnter);
			this.DragDrop += new DragEventHandler(SMAssetControl_DragDrop);
		} //SMAssetControl

		private void SMAssetControl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Passes the control itself as the payload, so the drop handler can get it back by
			// type.
			this.DoDragDrop(this, DragDropEffects.Move); // Initiate the drag and drop.
		} //SMAssetControl_MouseDown

		private void SMAssetControl_DragEnter(object sender, DragEventArgs e)
		{
			// Only a dragged SMAssetControl is accepted; any other data, such as files, gets the
			// no-drop effect.
			if (e.Data.GetDataPresent(typeof (SMAssetControl)))
				e.Effect = DragDropEffects.Move;
			else
				e.Effect = DragDropEffects.None;
		} //SMAssetControl_DragEnter

		private void SMAssetControl_DragDrop(object sender, DragEventArgs e)
		{
			try
			{
				// Example: parent children [A, B, C], A dropped on C: C's index 2 is read and A
				// moves to index 2, giving [B, C, A].
				SMAssetControl moveAssetControl = (SMAssetControl)e.Data.GetData(typeof (SMAssetControl));
				SMAssetControl targetAssetControl = (SMAssetControl) sender;
				int trgtIndex = targetAssetControl.Parent.Controls.GetChildIndex(targetAssetControl, false);
				targetAssetControl.Parent.Controls.SetChildIndex( moveAssetControl, trgtIndex );
				targetAssetControl.Invalidate();
			} //try
			catch ( Exception ex )
			{
				// A failed move is logged and swallowed, so the drop has no visible effect.
				log.Error( "SMAssetControl_DragDrop error: " + ex.Message, ex );
			} //catch
		} //SMAssetControl_DragDrop

		#region "OnClick Events"
		private void OnDelete_Click(object sender, System.EventArgs e)
		{
			DialogResult dlgRsp = GlobalUtils.Dialog( GlobalUtils.getResourceString( "warn.delete.asset" ), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning );

			if ( dlgRsp == DialogResult.OK )
			{
				// Only the child controls go; the control itself stays in its parent here.
				this.Controls.Remove( lblAsset );
				this.Controls.Remove( btnDelete );
				OnAssetDeleted( e );
			} //if
		} //OnDelete_Click
		#endregion

		#region "Event Triggers"
		private void OnAssetDeleted( EventArgs e )
		{
			// With no subscribers the delete still clears the row but nobody is told.
			if ( AssetDeleted != null )
				AssetDeleted(this, e);
		} //OnAssetDeleted
		#endregion

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				} //if
			} //if

			base.Dispose( disposing );
		} //Dispose
		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.lblAsset = new System.Windows.Forms.Label();
			this.btnDelete = new System.Windows.Forms.Button();
			this.ofdAddAsset = new System.Windows.Forms.OpenFileDialog();
			this.SuspendLayout();
			// 
			// lblAsset
			// 
			this.lblAsset.Location = new System.Drawing.Point(0, 0);
			this.lblAsset.Name = "lblAsset";
			this.lblAsset.Size = new System.Drawing.Size(385, 20);
			this.lblAsset.TabIndex = 0;
			this.lblAsset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// btnDelete
			// 
			this.btnDelete.Location = new System.Drawing.Point(391, -1);
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.Size = new System.Drawing.Size(75, 23);
			this.btnDelete.TabIndex = 1;
			this.btnDelete.Text = "Delete...";
			this.btnDelete.UseVisualStyleBackColor = true;
			this.btnDelete.Click += new System.EventHandler(this.OnDelete_Click);
			// 
			// ofdAddAsset
			// 
			this.ofdAddAsset.FileName = "openFileDialog1";
			// 
			// SMAssetControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.btnDelete);
			this.Controls.Add(this.lblAsset);
			this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Name = "SMAssetControl";
			this.Size = new System.Drawing.Size(465, 31);
			this.ResumeLayout(false);
		} //InitializeComponent
		#endregion
	} //SMAssetControl
} //Norreren.SalesCloser.WinUI.BaseControls
