/*
 * Shows a welcome dialog with help, template import and custom-table links, all working through
 * the metadata manager passed to the constructor. The constructor builds the controls and then
 * attaches every handler. On Load, the checkbox is set from the global welcome-screen flag, and
 * the admin panel is shown only to administrators or managers on a non-remote database. The
 * template link holds an explicit database lock around the import. The two admin links open
 * DefineFields or DefineScreens with the same manager.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace TeldaFen.Grid
{
	public class WelcomeWindow : System.Windows.Forms.Form
	{
		#region Local Variables
		/// <summary>
		/// Set once in the constructor and read only through MetadataManager by the handlers that
		/// reach the database or open other windows.
		/// </summary>
		MetaDataManager mdMgr;
		#endregion

		#region Controls
		private System.ComponentModel.IContainer components = null;
		internal System.Windows.Forms.Label lblIntro;
		internal System.Windows.Forms.LinkLabel lnkHelp;
		internal System.Windows.Forms.Label lblDescription;
		internal System.Windows.Forms.CheckBox chkDoNotShow;
		internal System.Windows.Forms.Label lblAdminInfo;
		internal System.Windows.Forms.LinkLabel lnkDesignCustomTableScreens;
		internal System.Windows.Forms.LinkLabel lnkDefineCustomTables;
		private System.Windows.Forms.LinkLabel lnkOverview;
		internal System.Windows.Forms.Label lblHelpInfo;
		internal System.Windows.Forms.Panel panelHeader;
		internal System.Windows.Forms.Label lblTitle;
		internal System.Windows.Forms.PictureBox picLogo;
		internal System.Windows.Forms.LinkLabel lnkTemplate;
		internal System.Windows.Forms.Panel panelFooter;
		internal System.Windows.Forms.Button buttonOK;
		internal System.Windows.Forms.PictureBox picSidebar;
		internal System.Windows.Forms.Panel panelAdmin;
		#endregion

		#region Constructor
		public WelcomeWindow(MetaDataManager metadataManager)
		{
			// Must run before the handlers below are attached, because the link, checkbox and
			// button fields stay null until it creates them.
			InitializeComponent();

			mdMgr = metadataManager;

			#region Control Events

			lnkHelp.LinkClicked +=new LinkLabelLinkClickedEventHandler(lnkHelp_LinkClicked);
			lnkTemplate.LinkClicked +=new LinkLabelLinkClickedEventHandler(lnkTemplate_LinkClicked);
			chkDoNotShow.CheckedChanged +=new EventHandler(chkDoNotShow_CheckedChanged);
			lnkDesignCustomTableScreens.LinkClicked +=new LinkLabelLinkClickedEventHandler(lnkDesignCustomTableScreens_LinkClicked);
			lnkDefineCustomTables.LinkClicked +=new LinkLabelLinkClickedEventHandler(lnkDefineCustomTables_LinkClicked);
			this.Load +=new EventHandler(WelcomeWindow_Load);
			buttonOK.Click +=new EventHandler(buttonOK_Click);

			#endregion
		}
		#endregion

		#region Private Properties
		private MetaDataManager MetadataManager
		{
			get { return mdMgr; }
		}
		#endregion

		#region Event Handlers
		/// <summary>
		/// Called when the help link is clicked, which calls out to the help.
		/// </summary>
		private void lnkHelp_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			try
			{
				// The file name is appended directly to the folder, so the folder value has to end
				// with a path separator for the path to resolve.
				System.Diagnostics.Process.Start(Globals.ProgramFilesFolder + "DesignerMenu.chm");

			}
			catch (System.ComponentModel.Win32Exception ex)
			{
				// Process.Start raises Win32Exception when the shell cannot open the file; the
				// message names only the folder, not the file name.
				MessageBox.Show("Unable to find help file " + Globals.ProgramFilesFolder +
					"\r\n\r\nPlease try opening and viewing the file explicity.  Error: " + ex.Message,
					AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error);

			}
			catch (Exception ex)
			{
				MessageBox.Show("Unable to open help.\r\n\r\n " + ex.Message, AppInfo.AppName,
					MessageBoxButtons.OK, MessageBoxIcon.Error);

			}
		}

		/// <summary>
		/// Called when the template link is clicked, which locks the database and imports a schema template.
		/// </summary>
		private void lnkTemplate_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// The database stays under an explicit lock for the whole template import and is
			// released once ImportSchema returns or throws.
			MetadataManager.ActFwk.Database.LockDatabase(Act.Framework.DatabaseLockReason.Explicit);

			try
			{
				// The helper gets the same manager whose database was just locked, so the import
				// runs while the lock is held.
				UIHelper uiHelper = new UIHelper(MetadataManager);

				uiHelper.ImportSchema();
			}
			finally
			{
				MetadataManager.ActFwk.Database.UnlockDatabase();
			}
		}

		/// <summary>
		/// Called when the do not show checkbox is checked or not, which sets the boolean on the global Globals.cs class.
		/// </summary>
		private void chkDoNotShow_CheckedChanged(object sender, EventArgs e)
		{
			// The checkbox is worded negatively, so the stored flag is its inverse: ticking it
			// sets ShowWelcomeScreen to false.
			Globals.ShowWelcomeScreen = !chkDoNotShow.Checked;
		}

		/// <summary>
		/// Called when the window is loaded.  It calculates whether to show the designer screens and the define custom tables link.
		/// </summary>
		private void WelcomeWindow_Load(object sender, EventArgs e)
		{
			// The CheckedChanged handler is already attached, so any change here writes the same
			// inverted value straight back to Globals and leaves the flag as it was.
			chkDoNotShow.Checked = !Globals.ShowWelcomeScreen;

			// Hiding the one panel hides both admin links, because InitializeComponent places them
			// inside panelAdmin.
			if (!IsUserAccessAllowed())
				panelAdmin.Visible = false;
			else
				panelAdmin.Visible = true;
		}

		/// <summary>
		/// Used to calculate whether to show the link to define custom tables.  They must be administrator or be a user manager
		/// </summary>
		private bool IsUserAccessAllowed()
		{
			// Both parts must hold: an administrator on a remote database gets false, while a
			// manager on a local database gets true.
			if (((MetadataManager.IsUserAdministrator == true) || (MetadataManager.IsUserManager == true)) && (MetadataManager.IsRemoteDatabase == false))
				return true;
			else
				return false;
		}

		/// <summary>
		/// Called when the link to define custom tables is clicked, which calls out to the define fields window.
		/// </summary>
		private void lnkDefineCustomTables_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			DefineFields defineFields = new DefineFields(MetadataManager);
			// ShowDialog blocks until the child window closes, and only then does the next line
			// dispose it.
			defineFields.ShowDialog();
			defineFields.Dispose();

		}

		/// <summary>
		/// Called when the link to design screens from tables is clicked.  It calls out to the define screens window.
		/// </summary>
		private void lnkDesignCustomTableScreens_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			DefineScreens defineScreens = new DefineScreens(MetadataManager);
			defineScreens.ShowDialog();
			defineScreens.Dispose();

		}

		/// <summary>
		/// Returns the file version of the executing assembly.
		/// </summary>
		private string AssemblyVersion()
		{
			// Reads the version resource of the assembly file on disk, not the assembly's own
			// version number.
			var fileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
			return fileVersionInfo.FileVersion;
		}


		/// <summary>
		/// Called when the OK button is clicked in the lower right corner.  It closes the window.
		/// </summary>
		private void buttonOK_Click(object sender, EventArgs e)
		{
			this.Close();
		}
		#endregion

		#region Designer
		protected override void Dispose(bool disposing)
		{
			// Only container-held components need disposing here; the child controls are disposed
			// by the base Form through its Controls collection.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Lays out a header docked top, a footer docked bottom and a sidebar docked left; the
		/// remaining labels use absolute positions to the right of the 161-pixel sidebar.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WelcomeWindow));
			this.lblIntro = new System.Windows.Forms.Label();
			this.lnkHelp = new System.Windows.Forms.LinkLabel();
			this.lblDescription = new System.Windows.Forms.Label();
			this.chkDoNotShow = new System.Windows.Forms.CheckBox();
			this.lblAdminInfo = new System.Windows.Forms.Label();
			this.lnkDesignCustomTableScreens = new System.Windows.Forms.LinkLabel();
			this.lnkDefineCustomTables = new System.Windows.Forms.LinkLabel();
			this.lnkOverview = new System.Windows.Forms.LinkLabel();
			this.lblHelpInfo = new System.Windows.Forms.Label();
			this.panelHeader = new System.Windows.Forms.Panel();
			this.lblTitle = new System.Windows.Forms.Label();
			this.picLogo = new System.Windows.Forms.PictureBox();
			this.lnkTemplate = new System.Windows.Forms.LinkLabel();
			this.panelFooter = new System.Windows.Forms.Panel();
			this.buttonOK = new System.Windows.Forms.Button();
			this.picSidebar = new System.Windows.Forms.PictureBox();
			this.panelAdmin = new System.Windows.Forms.Panel();
			this.panelHeader.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.picLogo)).BeginInit();
			this.panelFooter.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.picSidebar)).BeginInit();
			this.panelAdmin.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblIntro
			// 
			this.lblIntro.BackColor = System.Drawing.Color.Transparent;
			this.lblIntro.Location = new System.Drawing.Point(181, 49);
			this.lblIntro.Name = "lblIntro";
			this.lblIntro.Size = new System.Drawing.Size(560, 34);
			this.lblIntro.TabIndex = 4;
			this.lblIntro.Text = resources.GetString("lblIntro.Text");
			// 
			// lnkHelp
			// 
			this.lnkHelp.AutoSize = true;
			this.lnkHelp.BackColor = System.Drawing.Color.Transparent;
			this.lnkHelp.Location = new System.Drawing.Point(180, 77);
			this.lnkHelp.Name = "lnkHelp";
			this.lnkHelp.Size = new System.Drawing.Size(157, 13);
			this.lnkHelp.TabIndex = 5;
			this.lnkHelp.TabStop = true;
			this.lnkHelp.Text = "Open help";
			// 
			// lblDescription
			// 
			this.lblDescription.BackColor = System.Drawing.Color.Transparent;
			this.lblDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblDescription.Location = new System.Drawing.Point(181, 189);
			this.lblDescription.Name = "lblDescription";
			this.lblDescription.Padding = new System.Windows.Forms.Padding(0, 30, 0, 0);
			this.lblDescription.Size = new System.Drawing.Size(540, 88);
			this.lblDescription.TabIndex = 7;
			this.lblDescription.Text = resources.GetString("lblDescription.Text");
			// 
			// chkDoNotShow
			// 
			this.chkDoNotShow.AutoSize = true;
			this.chkDoNotShow.BackColor = System.Drawing.Color.Transparent;
			this.chkDoNotShow.Location = new System.Drawing.Point(621, 399);
			this.chkDoNotShow.Name = "chkDoNotShow";
			this.chkDoNotShow.Size = new System.Drawing.Size(120, 17);
			this.chkDoNotShow.TabIndex = 9;
			this.chkDoNotShow.Text = "Do not show again";
			this.chkDoNotShow.UseVisualStyleBackColor = false;
			// 
			// lblAdminInfo
			// 
			this.lblAdminInfo.BackColor = System.Drawing.Color.Transparent;
			this.lblAdminInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAdminInfo.Location = new System.Drawing.Point(181, 313);
			this.lblAdminInfo.Name = "lblAdminInfo";
			this.lblAdminInfo.Size = new System.Drawing.Size(540, 33);
			this.lblAdminInfo.TabIndex = 11;
			this.lblAdminInfo.Text = "Custom tables";
			// 
			// lnkDesignCustomTableScreens
			// 
			this.lnkDesignCustomTableScreens.AutoSize = true;
			this.lnkDesignCustomTableScreens.Location = new System.Drawing.Point(3, 25);
			this.lnkDesignCustomTableScreens.Name = "lnkDesignCustomTableScreens";
			this.lnkDesignCustomTableScreens.Size = new System.Drawing.Size(150, 13);
			this.lnkDesignCustomTableScreens.TabIndex = 13;
			this.lnkDesignCustomTableScreens.TabStop = true;
			this.lnkDesignCustomTableScreens.Text = "Design Custom Table Screens";
			// 
			// lnkDefineCustomTables
			// 
			this.lnkDefineCustomTables.AutoSize = true;
			this.lnkDefineCustomTables.Location = new System.Drawing.Point(3, 3);
			this.lnkDefineCustomTables.Name = "lnkDefineCustomTables";
			this.lnkDefineCustomTables.Size = new System.Drawing.Size(111, 13);
			this.lnkDefineCustomTables.TabIndex = 12;
			this.lnkDefineCustomTables.TabStop = true;
			this.lnkDefineCustomTables.Text = "Define Custom Tables";
			// 
			// lnkOverview
			// 
			this.lnkOverview.AutoSize = true;
			this.lnkOverview.BackColor = System.Drawing.Color.Transparent;
			this.lnkOverview.Location = new System.Drawing.Point(181, 162);
			this.lnkOverview.Name = "lnkOverview";
			this.lnkOverview.Size = new System.Drawing.Size(176, 13);
			this.lnkOverview.TabIndex = 14;
			this.lnkOverview.TabStop = true;
			this.lnkOverview.Text = "Overview";
			// 
			// lblHelpInfo
			// 
			this.lblHelpInfo.BackColor = System.Drawing.Color.Transparent;
			this.lblHelpInfo.Location = new System.Drawing.Point(181, 133);
			this.lblHelpInfo.Name = "lblHelpInfo";
			this.lblHelpInfo.Size = new System.Drawing.Size(560, 34);
			this.lblHelpInfo.TabIndex = 13;
			this.lblHelpInfo.Text = resources.GetString("lblHelpInfo.Text");
			// 
			// panelHeader
			// 
			this.panelHeader.BackColor = System.Drawing.Color.WhiteSmoke;
			this.panelHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panelHeader.Controls.Add(this.lblTitle);
			this.panelHeader.Controls.Add(this.picLogo);
			this.panelHeader.Dock = System.Windows.Forms.DockStyle.Top;
			this.panelHeader.Location = new System.Drawing.Point(0, 0);
			this.panelHeader.Name = "panelHeader";
			this.panelHeader.Size = new System.Drawing.Size(756, 36);
			this.panelHeader.TabIndex = 15;
			// 
			// lblTitle
			// 
			this.lblTitle.BackColor = System.Drawing.Color.White;
			this.lblTitle.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 13F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitle.Location = new System.Drawing.Point(0, 0);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Padding = new System.Windows.Forms.Padding(120, 0, 0, 0);
			this.lblTitle.Size = new System.Drawing.Size(610, 34);
			this.lblTitle.TabIndex = 1;
			this.lblTitle.Text = "Welcome";
			this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// picLogo
			// 
			this.picLogo.BackColor = System.Drawing.Color.White;
			this.picLogo.Dock = System.Windows.Forms.DockStyle.Right;
			this.picLogo.Image = TeldaFen.Grid.Properties.Resources.HeaderLogo;
			this.picLogo.Location = new System.Drawing.Point(610, 0);
			this.picLogo.Name = "picLogo";
			this.picLogo.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
			this.picLogo.Size = new System.Drawing.Size(144, 34);
			this.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.picLogo.TabIndex = 0;
			this.picLogo.TabStop = false;
			// 
			// lnkTemplate
			// 
			this.lnkTemplate.AutoSize = true;
			this.lnkTemplate.BackColor = System.Drawing.Color.Transparent;
			this.lnkTemplate.Location = new System.Drawing.Point(181, 264);
			this.lnkTemplate.Name = "lnkTemplate";
			this.lnkTemplate.Size = new System.Drawing.Size(89, 13);
			this.lnkTemplate.TabIndex = 17;
			this.lnkTemplate.TabStop = true;
			this.lnkTemplate.Text = "Import Template";
			// 
			// panelFooter
			// 
			this.panelFooter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panelFooter.Controls.Add(this.buttonOK);
			this.panelFooter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelFooter.Location = new System.Drawing.Point(0, 422);
			this.panelFooter.Name = "panelFooter";
			this.panelFooter.Size = new System.Drawing.Size(756, 37);
			this.panelFooter.TabIndex = 18;
			// 
			// buttonOK
			// 
			this.buttonOK.Location = new System.Drawing.Point(669, 6);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.Size = new System.Drawing.Size(75, 23);
			this.buttonOK.TabIndex = 0;
			this.buttonOK.Text = "OK";
			this.buttonOK.UseVisualStyleBackColor = true;
			// 
			// picSidebar
			// 
			this.picSidebar.Dock = System.Windows.Forms.DockStyle.Left;
			this.picSidebar.Image = TeldaFen.Grid.Properties.Resources.WelcomeSidebar;
			this.picSidebar.Location = new System.Drawing.Point(0, 36);
			this.picSidebar.Name = "picSidebar";
			this.picSidebar.Size = new System.Drawing.Size(161, 386);
			this.picSidebar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.picSidebar.TabIndex = 19;
			this.picSidebar.TabStop = false;
			// 
			// panelAdmin
			// 
			this.panelAdmin.Controls.Add(this.lnkDefineCustomTables);
			this.panelAdmin.Controls.Add(this.lnkDesignCustomTableScreens);
			this.panelAdmin.Location = new System.Drawing.Point(177, 340);
			this.panelAdmin.Name = "panelAdmin";
			this.panelAdmin.Size = new System.Drawing.Size(269, 49);
			this.panelAdmin.TabIndex = 20;
			// 
			// WelcomeWindow
			// 
			this.BackColor = System.Drawing.Color.White;
			this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.ClientSize = new System.Drawing.Size(756, 459);
			this.Controls.Add(this.panelAdmin);
			this.Controls.Add(this.picSidebar);
			this.Controls.Add(this.panelFooter);
			this.Controls.Add(this.lnkTemplate);
			this.Controls.Add(this.panelHeader);
			this.Controls.Add(this.lblAdminInfo);
			this.Controls.Add(this.lnkHelp);
			this.Controls.Add(this.lblDescription);
			this.Controls.Add(this.lblIntro);
			this.Controls.Add(this.lnkOverview);
			this.Controls.Add(this.lblHelpInfo);
			this.Controls.Add(this.chkDoNotShow);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "WelcomeWindow";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Welcome";
			this.panelHeader.ResumeLayout(false);
			this.panelHeader.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.picLogo)).EndInit();
			this.panelFooter.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.picSidebar)).EndInit();
			this.panelAdmin.ResumeLayout(false);
			this.panelAdmin.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
