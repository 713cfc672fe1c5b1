using System.Windows.Forms;

namespace TeldaFen.Grid
{
	/// <summary>
	/// user control that hosts NavBarWrapper
	/// </summary>
	public class LeftNavControl : System.Windows.Forms.UserControl
	{

		private NavBarWrapper _navbar = null;
		public NavBarWrapper NavBar
		{
			get { return _navbar; }
			set { _navbar = value; }
		}

		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Stores the wrapper as given, null included, after InitializeComponent has set up the
		/// control.
		/// </summary>
		public LeftNavControl(NavBarWrapper navbar):base()
		{
			InitializeComponent();

			this.NavBar = navbar;
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// LeftNavControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.Name = "LeftNavControl";
			this.ResumeLayout(false);

		}
		#endregion

		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing)
				{
					if (components != null)
						components.Dispose();
				}
			}
			finally
			{
				// Runs in finally so base cleanup still happens if disposing the components
				// throws.
				base.Dispose(disposing);
			}
		}

	}
}
