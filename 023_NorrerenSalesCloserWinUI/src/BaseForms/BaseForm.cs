/*
 * Common base for the application's forms: it sets up a shared tooltip, scrolling, a Tahoma font
 * and the form icon, and on Load it stamps the application name and version into the title.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Norreren.SalesCloser.Shared;
using Norreren.Logging;

namespace Norreren.SalesCloser.WinUI.BaseForms
{
	public class BaseForm : System.Windows.Forms.Form
	{
		protected System.Windows.Forms.ToolTip ttTooltip;

        /// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		public BaseForm()
		{
			//
			// Required for Windows Form Designer support
			//
            this.AutoScaleMode = AutoScaleMode.Inherit;
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The component container, which owns the tooltip, is released only when disposing is
			// true.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BaseForm));
            this.ttTooltip = new System.Windows.Forms.ToolTip(this.components);
			this.SuspendLayout();
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(368, 266);
			this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "BaseForm";
            this.Text = "BaseForm";
            this.Load += new System.EventHandler(OnForm_Load);
			this.ResumeLayout(false);
        }
		#endregion

        protected void SetFormTitle()
        {
            if (this.Text.Length == 0)
            {
                // An empty title becomes "Name v.Version", and a title such as "Orders" becomes
                // "Orders - Name v.Version".
                this.Text = GlobalUtils.GetSalesCloserApplicationName() + " v." + GlobalUtils.GetSalesCloserVersion();
            }
            else
                this.Text = this.Text + " - " + GlobalUtils.GetSalesCloserApplicationName() + " v." + GlobalUtils.GetSalesCloserVersion();
        }

        /// <summary>
        /// Overrides must call this base method, or their form's title loses the name and version.
        /// </summary>
        protected virtual void OnForm_Load(object sender, EventArgs e)
        {
            SetFormTitle();
        }
      }
}
