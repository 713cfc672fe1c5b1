/*
 * A row for one tip: an editable text box and a Delete button, reorderable by drag and drop among
 * the rows in the same parent. The control's Tag must hold the SMTip being edited, because every
 * text change is written back into that tip's details. Pressing the mouse on the control starts a
 * drag carrying the control itself, and the drop moves it to the target's child index. Delete asks
 * for confirmation, removes both child controls and raises TipDeleted.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Drawing;

using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.Shared;

using Norreren.Logging;

namespace Norreren.SalesCloser.WinUI.BaseControls
{
	/// <summary>
	/// Summary description for SMTipControl.
	/// </summary>
	public class SMTipControl : System.Windows.Forms.UserControl
	{
		#region "Events"
		/// <summary>
		/// Raised only after the user confirms, with this control as sender.
		/// </summary>
		public event DelegateTipDeleted TipDeleted;
		#endregion

		#region "Logging Declaration"
		static ILogger log = LogManager.GetLogger("SalesCloser");
		#endregion Logging Declaration

		#region "Windows Form Items"
		private System.Windows.Forms.Button btnDelete;
		/// <summary>
		/// Public field, so outside code can fill the text box with an existing tip.
		/// </summary>
		public Norreren.SalesCloser.WinUI.BaseControls.SMTextBox tbTip;
		#endregion

		#region "Class Data"
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		#endregion

		/// <summary>
		/// Class constructor.
		/// </summary>
		public SMTipControl()
		{
			InitializeComponent();

			// Needed for DragEnter and DragDrop to be raised on this control.
			this.AllowDrop = true;
			this.MouseDown += new MouseEventHandler(SMTipControl_MouseDown);
			this.DragEnter += new DragEventHandler(SMTipControl_DragEnter);
			this.DragDrop += new DragEventHandler(SMTipControl_DragDrop);
		} //SMTipControl

		private void SMTipControl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The payload is this control, which the drop handler reads back by type.
			this.DoDragDrop(this, DragDropEffects.Move); // Initiate the drag and drop.
		} //SMTipControl_MouseDown

		private void SMTipControl_DragEnter(object sender, DragEventArgs e)
		{
			// Only another SMTipControl is accepted; other data gets the no-drop effect.
			if (e.Data.GetDataPresent(typeof (SMTipControl)))
				e.Effect = DragDropEffects.Move;
			else
				e.Effect = DragDropEffects.None;
		} //SMTipControl_DragEnter

		private void SMTipControl_DragDrop(object sender, DragEventArgs e)
		{
			try
			{
				// Example: children [A, B, C], B dropped on A: A's index 0 is read and B moves to
				// 0, giving [B, A, C].
				SMTipControl moveTipControl = (SMTipControl)e.Data.GetData(typeof (SMTipControl));
				SMTipControl targetTipControl = (SMTipControl) sender;
				int trgtIndex = targetTipControl.Parent.Controls.GetChildIndex(targetTipControl, false);
				targetTipControl.Parent.Controls.SetChildIndex( moveTipControl, trgtIndex );
				targetTipControl.Invalidate();
			} //try
			catch ( Exception ex )
			{
				// A failed move is only logged; the order stays as it was.
				log.Error( "SMTipControl_DragDrop error: " + ex.Message, ex );
			} //catch
		} //SMTipControl_DragDrop

		#region "OnClick Events"
		private void OnDelete_Click(object sender, System.EventArgs e)
		{
			DialogResult dlgRsp = GlobalUtils.Dialog( GlobalUtils.getResourceString( "warn.delete.tip" ), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning );

			if ( dlgRsp == DialogResult.OK )
			{
				// The control itself is not removed from its parent here.
				this.Controls.Remove( tbTip );
				this.Controls.Remove( btnDelete );
				OnTipDeleted( e );
			} //if
		} //OnDelete_Click
		#endregion

		#region "Event Triggers"
		private void OnTipDeleted( EventArgs e )
		{
			// No subscribers means nothing beyond clearing the row.
			if ( TipDeleted != null )
				TipDeleted(this, e);
		} //OnTipDeleted
		#endregion

		/// <summary>
		/// Tag must be an SMTip when the text changes, or the cast throws. The designer sets the
		/// initial text before this handler is attached, so that text reaches no tip.
		/// </summary>
		private void OnTip_TextChanged(object sender, System.EventArgs e)
		{
			// Update the tip description; the hint that an emptied box shows is no description
			((SMTip)Tag).TipDetails = tbTip.Text == GlobalUtils.getResourceString("msg.tip.description") ? "" : tbTip.Text;
		} //OnTip_TextChanged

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
			this.btnDelete = new System.Windows.Forms.Button();
			this.tbTip = new Norreren.SalesCloser.WinUI.BaseControls.SMTextBox();
			this.SuspendLayout();
			// 
			// btnDelete
			// 
			this.btnDelete.Location = new System.Drawing.Point(390, -1);
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.Size = new System.Drawing.Size(75, 23);
			this.btnDelete.TabIndex = 1;
			this.btnDelete.Text = "Delete...";
			this.btnDelete.UseVisualStyleBackColor = true;
			this.btnDelete.Click += new System.EventHandler(this.OnDelete_Click);
			// 
			// tbTip
			// 
			this.tbTip.AllowDrop = true;
			this.tbTip.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.tbTip.ForeColor = System.Drawing.Color.Black;
			this.tbTip.Location = new System.Drawing.Point(0, 0);
			this.tbTip.Name = "tbTip";
			this.tbTip.Size = new System.Drawing.Size(385, 21);
			this.tbTip.TabIndex = 2;
			this.tbTip.Text = "Add tip description here";
			this.tbTip.TextChanged += new System.EventHandler(this.OnTip_TextChanged);
			// 
			// SMTipControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Controls.Add(this.tbTip);
			this.Controls.Add(this.btnDelete);
			this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Name = "SMTipControl";
			this.Size = new System.Drawing.Size(462, 29);
			this.ResumeLayout(false);
			this.PerformLayout();
		} //InitializeComponent
		#endregion
	} //SMTipControl
} //Norreren.SalesCloser.WinUI.BaseControls
