namespace TeldaFen.Grid
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;

	using DevExpress.XtraEditors;


	/// <summary>
	/// Dialog that holds a CustomTable; its load handler does nothing.
	/// </summary>
	public class DesignerForm : BaseDialog
	{
		private CustomTable customTable;
		private IContainer components;

		public CustomTable CustomTable { get { return customTable; } set { customTable = value; } }

		/// <summary>
		/// Method that performs some layout duties
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// DesignerForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.ClientSize = new System.Drawing.Size(485, 369);
			this.Name = "Designer";
			this.ShowCancelButton = true;
			this.ShowOKButton = true;
			this.Load += new System.EventHandler(this.Designer_Load);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Disposal is part of a windows application's responsibility
		/// If we have objects consuming resources, they need to be freed properly.
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose(bool disposing)
		{
			// Owned components are released only on explicit disposal, not from the finalizer
			// path.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void Designer_Load(object sender, EventArgs e)
		{

		}
	}
}
