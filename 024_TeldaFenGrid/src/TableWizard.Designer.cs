namespace TeldaFen.Grid
{
	public partial class TableWizard : BaseDialog
	{
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Panel pnlButtons;
		internal Infragistics.Win.UltraWinTabControl.UltraTabControl tbcMain;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
		private System.Windows.Forms.Button _btnPrevious;
		private System.Windows.Forms.Button _btnNext;
		internal System.Windows.Forms.Label lblWelcome;
		internal System.Windows.Forms.TextBox txtName;
		internal System.Windows.Forms.Label lblName;
		internal System.Windows.Forms.Label lblShowTabs;
		internal System.Windows.Forms.CheckBox chkLinkToCompany;
		internal System.Windows.Forms.CheckBox chkLinkToContact;
		internal System.Windows.Forms.Label lblLinkTo;
		internal System.Windows.Forms.CheckBox chkShowCompanyTab;
		internal System.Windows.Forms.CheckBox chkShowContactTab;
		internal System.Windows.Forms.RadioButton rdoLookupMenuNo;
		internal System.Windows.Forms.RadioButton rdoLookupMenuYes;
		internal System.Windows.Forms.Label lblLookupMenu;
		internal System.Windows.Forms.RadioButton rdoListViewNo;
		internal System.Windows.Forms.RadioButton rdoListViewYes;
		internal System.Windows.Forms.Label lblListView;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl4;
		internal System.Windows.Forms.Panel pnlLookupMenu;
		internal System.Windows.Forms.Label lblFinish;
		private System.Windows.Forms.Button _btnClose;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar2;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkName;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkRelatedItems;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar3;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkShowedTabs;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkLookupMenu;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkListView;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar1;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ultraExplorerBarContainerControl1;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar4;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl ultraExplorerBarContainerControl2;
		internal System.Windows.Forms.CheckBox chkLinkToGroup;
		internal System.Windows.Forms.CheckBox chkShowGroupTab;
		internal System.Windows.Forms.CheckBox chkLinkToOpportunity;
		internal System.Windows.Forms.CheckBox chkShowOpportunityTab;
		internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl lnkIcon;
		internal System.Windows.Forms.PictureBox picIcon;
		private System.Windows.Forms.Button _btnSelectImage;
		internal System.Windows.Forms.Label lblIcon;
		internal System.Windows.Forms.CheckBox chkDisabled;
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TableWizard));
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup5 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup6 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup7 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup8 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.ultraExplorerBarContainerControl1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblWelcome = new System.Windows.Forms.Label();
            this.lnkName = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.chkDisabled = new System.Windows.Forms.CheckBox();
            this.lblName = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.lnkIcon = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.picIcon = new System.Windows.Forms.PictureBox();
            this._btnSelectImage = new System.Windows.Forms.Button();
            this.lblIcon = new System.Windows.Forms.Label();
            this.lnkRelatedItems = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.chkLinkToOpportunity = new System.Windows.Forms.CheckBox();
            this.chkLinkToGroup = new System.Windows.Forms.CheckBox();
            this.lblLinkTo = new System.Windows.Forms.Label();
            this.chkLinkToCompany = new System.Windows.Forms.CheckBox();
            this.chkLinkToContact = new System.Windows.Forms.CheckBox();
            this.lnkShowedTabs = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.chkShowOpportunityTab = new System.Windows.Forms.CheckBox();
            this.chkShowGroupTab = new System.Windows.Forms.CheckBox();
            this.lblShowTabs = new System.Windows.Forms.Label();
            this.chkShowContactTab = new System.Windows.Forms.CheckBox();
            this.chkShowCompanyTab = new System.Windows.Forms.CheckBox();
            this.lnkLookupMenu = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.pnlLookupMenu = new System.Windows.Forms.Panel();
            this.rdoLookupMenuYes = new System.Windows.Forms.RadioButton();
            this.rdoLookupMenuNo = new System.Windows.Forms.RadioButton();
            this.lblLookupMenu = new System.Windows.Forms.Label();
            this.lnkListView = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblListView = new System.Windows.Forms.Label();
            this.rdoListViewNo = new System.Windows.Forms.RadioButton();
            this.rdoListViewYes = new System.Windows.Forms.RadioButton();
            this.ultraExplorerBarContainerControl2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lblFinish = new System.Windows.Forms.Label();
            this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraExplorerBar1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraExplorerBar2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraExplorerBar3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.ultraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraExplorerBar4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this._btnClose = new System.Windows.Forms.Button();
            this._btnPrevious = new System.Windows.Forms.Button();
            this._btnNext = new System.Windows.Forms.Button();
            this.tbcMain = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.ultraExplorerBarContainerControl1.SuspendLayout();
            this.lnkName.SuspendLayout();
            this.lnkIcon.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picIcon)).BeginInit();
            this.lnkRelatedItems.SuspendLayout();
            this.lnkShowedTabs.SuspendLayout();
            this.lnkLookupMenu.SuspendLayout();
            this.pnlLookupMenu.SuspendLayout();
            this.lnkListView.SuspendLayout();
            this.ultraExplorerBarContainerControl2.SuspendLayout();
            this.ultraTabPageControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar1)).BeginInit();
            this.ultraExplorerBar1.SuspendLayout();
            this.ultraTabPageControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar2)).BeginInit();
            this.ultraExplorerBar2.SuspendLayout();
            this.ultraTabPageControl3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar3)).BeginInit();
            this.ultraExplorerBar3.SuspendLayout();
            this.ultraTabPageControl4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar4)).BeginInit();
            this.ultraExplorerBar4.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tbcMain)).BeginInit();
            this.tbcMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlFooter
            // 
            this.pnlFooter.Location = new System.Drawing.Point(0, 444);
            this.pnlFooter.Size = new System.Drawing.Size(634, 32);
            this.pnlFooter.TabIndex = 0;
            this.pnlFooter.Visible = false;
            // 
            // ultraExplorerBarContainerControl1
            // 
            this.ultraExplorerBarContainerControl1.Controls.Add(this.lblWelcome);
            this.ultraExplorerBarContainerControl1.Location = new System.Drawing.Point(28, 47);
            this.ultraExplorerBarContainerControl1.Name = "ultraExplorerBarContainerControl1";
            this.ultraExplorerBarContainerControl1.Size = new System.Drawing.Size(585, 150);
            this.ultraExplorerBarContainerControl1.TabIndex = 0;
            // 
            // lblWelcome
            // 
            this.lblWelcome.BackColor = System.Drawing.Color.Transparent;
            this.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblWelcome.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcome.Location = new System.Drawing.Point(0, 0);
            this.lblWelcome.Name = "lblWelcome";
            this.lblWelcome.Size = new System.Drawing.Size(585, 150);
            this.lblWelcome.TabIndex = 1;
            this.lblWelcome.Text = "Welcome to the Custom Table Wizard. Click Next to create your custom table.";
            this.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lnkName
            // 
            this.lnkName.Controls.Add(this.chkDisabled);
            this.lnkName.Controls.Add(this.lblName);
            this.lnkName.Controls.Add(this.txtName);
            this.lnkName.Location = new System.Drawing.Point(28, 47);
            this.lnkName.Name = "lnkName";
            this.lnkName.Size = new System.Drawing.Size(585, 54);
            this.lnkName.TabIndex = 0;
            // 
            // chkDisabled
            // 
            this.chkDisabled.AutoSize = true;
            this.chkDisabled.BackColor = System.Drawing.Color.Transparent;
            this.chkDisabled.Location = new System.Drawing.Point(481, 31);
            this.chkDisabled.Name = "chkDisabled";
            this.chkDisabled.Size = new System.Drawing.Size(91, 17);
            this.chkDisabled.TabIndex = 3;
            this.chkDisabled.Text = "Disabled";
            this.chkDisabled.UseVisualStyleBackColor = false;
            this.chkDisabled.Visible = false;
            // 
            // lblName
            // 
            this.lblName.BackColor = System.Drawing.Color.Transparent;
            this.lblName.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblName.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblName.Location = new System.Drawing.Point(0, 0);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(585, 24);
            this.lblName.TabIndex = 1;
            this.lblName.Text = "Name (20 Characters Max):";
            this.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtName
            // 
            this.txtName.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtName.Location = new System.Drawing.Point(80, 27);
            this.txtName.MaxLength = 20;
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(393, 23);
            this.txtName.TabIndex = 0;
            // 
            // lnkIcon
            // 
            this.lnkIcon.Controls.Add(this.picIcon);
            this.lnkIcon.Controls.Add(this._btnSelectImage);
            this.lnkIcon.Controls.Add(this.lblIcon);
            this.lnkIcon.Location = new System.Drawing.Point(28, 155);
            this.lnkIcon.Name = "lnkIcon";
            this.lnkIcon.Size = new System.Drawing.Size(585, 82);
            this.lnkIcon.TabIndex = 2;
            // 
            // picIcon
            // 
            this.picIcon.BackColor = System.Drawing.Color.Transparent;
            this.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.picIcon.Location = new System.Drawing.Point(257, 40);
            this.picIcon.Name = "picIcon";
            this.picIcon.Size = new System.Drawing.Size(32, 32);
            this.picIcon.TabIndex = 8;
            this.picIcon.TabStop = false;
            // 
            // btnSelectImage
            // 
            this._btnSelectImage.Location = new System.Drawing.Point(305, 49);
            this._btnSelectImage.Name = "btnSelectImage";
            this._btnSelectImage.Size = new System.Drawing.Size(86, 23);
            this._btnSelectImage.TabIndex = 7;
            this._btnSelectImage.Text = "Select ...";
            this._btnSelectImage.UseVisualStyleBackColor = true;
            this._btnSelectImage.Click += new System.EventHandler(this.btnSelectImage_Click);
            // 
            // lblIcon
            // 
            this.lblIcon.BackColor = System.Drawing.Color.Transparent;
            this.lblIcon.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblIcon.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblIcon.Location = new System.Drawing.Point(0, 0);
            this.lblIcon.Name = "lblIcon";
            this.lblIcon.Size = new System.Drawing.Size(585, 37);
            this.lblIcon.TabIndex = 5;
            this.lblIcon.Text = "Choose an icon for your custom table:";
            this.lblIcon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lnkRelatedItems
            // 
            this.lnkRelatedItems.Controls.Add(this.chkLinkToOpportunity);
            this.lnkRelatedItems.Controls.Add(this.chkLinkToGroup);
            this.lnkRelatedItems.Controls.Add(this.lblLinkTo);
            this.lnkRelatedItems.Controls.Add(this.chkLinkToCompany);
            this.lnkRelatedItems.Controls.Add(this.chkLinkToContact);
            this.lnkRelatedItems.Location = new System.Drawing.Point(28, 291);
            this.lnkRelatedItems.Name = "lnkRelatedItems";
            this.lnkRelatedItems.Size = new System.Drawing.Size(585, 44);
            this.lnkRelatedItems.TabIndex = 1;
            // 
            // chkLinkToOpportunity
            // 
            this.chkLinkToOpportunity.AutoSize = true;
            this.chkLinkToOpportunity.BackColor = System.Drawing.Color.Transparent;
            this.chkLinkToOpportunity.Checked = true;
            this.chkLinkToOpportunity.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkLinkToOpportunity.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkLinkToOpportunity.Location = new System.Drawing.Point(428, 23);
            this.chkLinkToOpportunity.Name = "chkLinkToOpportunity";
            this.chkLinkToOpportunity.Size = new System.Drawing.Size(101, 21);
            this.chkLinkToOpportunity.TabIndex = 6;
            this.chkLinkToOpportunity.Text = "Opportunity";
            this.chkLinkToOpportunity.UseVisualStyleBackColor = false;
            // 
            // chkLinkToGroup
            // 
            this.chkLinkToGroup.AutoSize = true;
            this.chkLinkToGroup.BackColor = System.Drawing.Color.Transparent;
            this.chkLinkToGroup.Checked = true;
            this.chkLinkToGroup.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkLinkToGroup.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkLinkToGroup.Location = new System.Drawing.Point(324, 23);
            this.chkLinkToGroup.Name = "chkLinkToGroup";
            this.chkLinkToGroup.Size = new System.Drawing.Size(67, 21);
            this.chkLinkToGroup.TabIndex = 5;
            this.chkLinkToGroup.Text = "Group";
            this.chkLinkToGroup.UseVisualStyleBackColor = false;
            // 
            // lblLinkTo
            // 
            this.lblLinkTo.BackColor = System.Drawing.Color.Transparent;
            this.lblLinkTo.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblLinkTo.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLinkTo.Location = new System.Drawing.Point(0, 0);
            this.lblLinkTo.Name = "lblLinkTo";
            this.lblLinkTo.Size = new System.Drawing.Size(585, 20);
            this.lblLinkTo.TabIndex = 4;
            this.lblLinkTo.Text = "Records in this table can be linked to:";
            this.lblLinkTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // chkLinkToCompany
            // 
            this.chkLinkToCompany.AutoSize = true;
            this.chkLinkToCompany.BackColor = System.Drawing.Color.Transparent;
            this.chkLinkToCompany.Checked = true;
            this.chkLinkToCompany.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkLinkToCompany.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkLinkToCompany.Location = new System.Drawing.Point(200, 23);
            this.chkLinkToCompany.Name = "chkLinkToCompany";
            this.chkLinkToCompany.Size = new System.Drawing.Size(86, 21);
            this.chkLinkToCompany.TabIndex = 1;
            this.chkLinkToCompany.Text = "Company";
            this.chkLinkToCompany.UseVisualStyleBackColor = false;
            // 
            // chkLinkToContact
            // 
            this.chkLinkToContact.AutoSize = true;
            this.chkLinkToContact.BackColor = System.Drawing.Color.Transparent;
            this.chkLinkToContact.Checked = true;
            this.chkLinkToContact.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkLinkToContact.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkLinkToContact.Location = new System.Drawing.Point(80, 23);
            this.chkLinkToContact.Name = "chkLinkToContact";
            this.chkLinkToContact.Size = new System.Drawing.Size(75, 21);
            this.chkLinkToContact.TabIndex = 0;
            this.chkLinkToContact.Text = "Contact";
            this.chkLinkToContact.UseVisualStyleBackColor = false;
            // 
            // lnkShowedTabs
            // 
            this.lnkShowedTabs.Controls.Add(this.chkShowOpportunityTab);
            this.lnkShowedTabs.Controls.Add(this.chkShowGroupTab);
            this.lnkShowedTabs.Controls.Add(this.lblShowTabs);
            this.lnkShowedTabs.Controls.Add(this.chkShowContactTab);
            this.lnkShowedTabs.Controls.Add(this.chkShowCompanyTab);
            this.lnkShowedTabs.Location = new System.Drawing.Point(28, 47);
            this.lnkShowedTabs.Name = "lnkShowedTabs";
            this.lnkShowedTabs.Size = new System.Drawing.Size(568, 67);
            this.lnkShowedTabs.TabIndex = 0;
            // 
            // chkShowOpportunityTab
            // 
            this.chkShowOpportunityTab.AutoSize = true;
            this.chkShowOpportunityTab.BackColor = System.Drawing.Color.Transparent;
            this.chkShowOpportunityTab.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkShowOpportunityTab.Location = new System.Drawing.Point(277, 47);
            this.chkShowOpportunityTab.Name = "chkShowOpportunityTab";
            this.chkShowOpportunityTab.Size = new System.Drawing.Size(297, 21);
            this.chkShowOpportunityTab.TabIndex = 3;
            this.chkShowOpportunityTab.Text = "Opportunity";
            this.chkShowOpportunityTab.UseVisualStyleBackColor = false;
            // 
            // chkShowGroupTab
            // 
            this.chkShowGroupTab.AutoSize = true;
            this.chkShowGroupTab.BackColor = System.Drawing.Color.Transparent;
            this.chkShowGroupTab.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkShowGroupTab.Location = new System.Drawing.Point(0, 47);
            this.chkShowGroupTab.Name = "chkShowGroupTab";
            this.chkShowGroupTab.Size = new System.Drawing.Size(263, 21);
            this.chkShowGroupTab.TabIndex = 2;
            this.chkShowGroupTab.Text = "Group";
            this.chkShowGroupTab.UseVisualStyleBackColor = false;
            // 
            // lblShowTabs
            // 
            this.lblShowTabs.AutoSize = true;
            this.lblShowTabs.BackColor = System.Drawing.Color.Transparent;
            this.lblShowTabs.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTabs.Location = new System.Drawing.Point(-3, 0);
            this.lblShowTabs.Name = "lblShowTabs";
            this.lblShowTabs.Size = new System.Drawing.Size(551, 17);
            this.lblShowTabs.TabIndex = 1;
            this.lblShowTabs.Text = "Show the following tabs on the contact, company, group, and opportunity toolbars:";
            // 
            // chkShowContactTab
            // 
            this.chkShowContactTab.AutoSize = true;
            this.chkShowContactTab.BackColor = System.Drawing.Color.Transparent;
            this.chkShowContactTab.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkShowContactTab.Location = new System.Drawing.Point(0, 20);
            this.chkShowContactTab.Name = "chkShowContactTab";
            this.chkShowContactTab.Size = new System.Drawing.Size(271, 21);
            this.chkShowContactTab.TabIndex = 0;
            this.chkShowContactTab.Text = "Contact";
            this.chkShowContactTab.UseVisualStyleBackColor = false;
            // 
            // chkShowCompanyTab
            // 
            this.chkShowCompanyTab.AutoSize = true;
            this.chkShowCompanyTab.BackColor = System.Drawing.Color.Transparent;
            this.chkShowCompanyTab.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkShowCompanyTab.Location = new System.Drawing.Point(277, 20);
            this.chkShowCompanyTab.Name = "chkShowCompanyTab";
            this.chkShowCompanyTab.Size = new System.Drawing.Size(282, 21);
            this.chkShowCompanyTab.TabIndex = 1;
            this.chkShowCompanyTab.Text = "Company";
            this.chkShowCompanyTab.UseVisualStyleBackColor = false;
            // 
            // lnkLookupMenu
            // 
            this.lnkLookupMenu.Controls.Add(this.pnlLookupMenu);
            this.lnkLookupMenu.Controls.Add(this.lblLookupMenu);
            this.lnkLookupMenu.Location = new System.Drawing.Point(28, 167);
            this.lnkLookupMenu.Name = "lnkLookupMenu";
            this.lnkLookupMenu.Size = new System.Drawing.Size(568, 78);
            this.lnkLookupMenu.TabIndex = 1;
            // 
            // pnlLookupMenu
            // 
            this.pnlLookupMenu.BackColor = System.Drawing.Color.Transparent;
            this.pnlLookupMenu.Controls.Add(this.rdoLookupMenuYes);
            this.pnlLookupMenu.Controls.Add(this.rdoLookupMenuNo);
            this.pnlLookupMenu.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.pnlLookupMenu.Location = new System.Drawing.Point(28, 58);
            this.pnlLookupMenu.Name = "pnlLookupMenu";
            this.pnlLookupMenu.Size = new System.Drawing.Size(200, 20);
            this.pnlLookupMenu.TabIndex = 26;
            // 
            // rdoLookupMenuYes
            // 
            this.rdoLookupMenuYes.AutoSize = true;
            this.rdoLookupMenuYes.BackColor = System.Drawing.Color.Transparent;
            this.rdoLookupMenuYes.Checked = true;
            this.rdoLookupMenuYes.Location = new System.Drawing.Point(11, 0);
            this.rdoLookupMenuYes.Name = "rdoLookupMenuYes";
            this.rdoLookupMenuYes.Size = new System.Drawing.Size(50, 21);
            this.rdoLookupMenuYes.TabIndex = 0;
            this.rdoLookupMenuYes.TabStop = true;
            this.rdoLookupMenuYes.Text = "Yes";
            this.rdoLookupMenuYes.UseVisualStyleBackColor = false;
            // 
            // rdoLookupMenuNo
            // 
            this.rdoLookupMenuNo.AutoSize = true;
            this.rdoLookupMenuNo.BackColor = System.Drawing.Color.Transparent;
            this.rdoLookupMenuNo.Location = new System.Drawing.Point(108, 0);
            this.rdoLookupMenuNo.Name = "rdoLookupMenuNo";
            this.rdoLookupMenuNo.Size = new System.Drawing.Size(44, 21);
            this.rdoLookupMenuNo.TabIndex = 1;
            this.rdoLookupMenuNo.Text = "No";
            this.rdoLookupMenuNo.UseVisualStyleBackColor = false;
            // 
            // lblLookupMenu
            // 
            this.lblLookupMenu.BackColor = System.Drawing.Color.Transparent;
            this.lblLookupMenu.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLookupMenu.Location = new System.Drawing.Point(3, 0);
            this.lblLookupMenu.Name = "lblLookupMenu";
            this.lblLookupMenu.Size = new System.Drawing.Size(560, 59);
            this.lblLookupMenu.TabIndex = 23;
            this.lblLookupMenu.Text = resources.GetString("lblLookupMenu.Text");
            // 
            // lnkListView
            // 
            this.lnkListView.Controls.Add(this.lblListView);
            this.lnkListView.Controls.Add(this.rdoListViewNo);
            this.lnkListView.Controls.Add(this.rdoListViewYes);
            this.lnkListView.Location = new System.Drawing.Point(28, 298);
            this.lnkListView.Name = "lnkListView";
            this.lnkListView.Size = new System.Drawing.Size(568, 79);
            this.lnkListView.TabIndex = 2;
            // 
            // lblListView
            // 
            this.lblListView.BackColor = System.Drawing.Color.Transparent;
            this.lblListView.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblListView.Location = new System.Drawing.Point(-3, 0);
            this.lblListView.Name = "lblListView";
            this.lblListView.Size = new System.Drawing.Size(562, 60);
            this.lblListView.TabIndex = 20;
            this.lblListView.Text = resources.GetString("lblListView.Text");
            // 
            // rdoListViewNo
            // 
            this.rdoListViewNo.AutoSize = true;
            this.rdoListViewNo.BackColor = System.Drawing.Color.Transparent;
            this.rdoListViewNo.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdoListViewNo.Location = new System.Drawing.Point(136, 59);
            this.rdoListViewNo.Name = "rdoListViewNo";
            this.rdoListViewNo.Size = new System.Drawing.Size(44, 21);
            this.rdoListViewNo.TabIndex = 1;
            this.rdoListViewNo.Text = "No";
            this.rdoListViewNo.UseVisualStyleBackColor = false;
            // 
            // rdoListViewYes
            // 
            this.rdoListViewYes.AutoSize = true;
            this.rdoListViewYes.BackColor = System.Drawing.Color.Transparent;
            this.rdoListViewYes.Checked = true;
            this.rdoListViewYes.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdoListViewYes.Location = new System.Drawing.Point(39, 59);
            this.rdoListViewYes.Name = "rdoListViewYes";
            this.rdoListViewYes.Size = new System.Drawing.Size(50, 21);
            this.rdoListViewYes.TabIndex = 0;
            this.rdoListViewYes.TabStop = true;
            this.rdoListViewYes.Text = "Yes";
            this.rdoListViewYes.UseVisualStyleBackColor = false;
            // 
            // ultraExplorerBarContainerControl2
            // 
            this.ultraExplorerBarContainerControl2.Controls.Add(this.lblFinish);
            this.ultraExplorerBarContainerControl2.Location = new System.Drawing.Point(28, 47);
            this.ultraExplorerBarContainerControl2.Name = "ultraExplorerBarContainerControl2";
            this.ultraExplorerBarContainerControl2.Size = new System.Drawing.Size(585, 150);
            this.ultraExplorerBarContainerControl2.TabIndex = 0;
            // 
            // lblFinish
            // 
            this.lblFinish.BackColor = System.Drawing.Color.Transparent;
            this.lblFinish.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblFinish.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFinish.Location = new System.Drawing.Point(0, 0);
            this.lblFinish.Name = "lblFinish";
            this.lblFinish.Size = new System.Drawing.Size(585, 150);
            this.lblFinish.TabIndex = 0;
            this.lblFinish.Text = "Click Finish to save your custom table.";
            this.lblFinish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Controls.Add(this.ultraExplorerBar1);
            this.ultraTabPageControl1.Location = new System.Drawing.Point(0, 0);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(634, 378);
            // 
            // ultraExplorerBar1
            // 
            appearance1.BackColor = System.Drawing.Color.Transparent;
            appearance1.BackColor2 = System.Drawing.Color.Transparent;
            this.ultraExplorerBar1.Appearance = appearance1;
            this.ultraExplorerBar1.Controls.Add(this.ultraExplorerBarContainerControl1);
            this.ultraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup1.Container = this.ultraExplorerBarContainerControl1;
            ultraExplorerBarGroup1.Text = "Welcome";
            this.ultraExplorerBar1.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup1});
            this.ultraExplorerBar1.GroupSettings.Style = ((Infragistics.Win.UltraWinExplorerBar.GroupStyle)(6));
            this.ultraExplorerBar1.Location = new System.Drawing.Point(0, 0);
            this.ultraExplorerBar1.Name = "ultraExplorerBar1";
            this.ultraExplorerBar1.Size = new System.Drawing.Size(634, 378);
            this.ultraExplorerBar1.TabIndex = 0;
            // 
            // ultraTabPageControl2
            // 
            this.ultraTabPageControl2.Controls.Add(this.ultraExplorerBar2);
            this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl2.Name = "ultraTabPageControl2";
            this.ultraTabPageControl2.Size = new System.Drawing.Size(634, 378);
            // 
            // ultraExplorerBar2
            // 
            appearance2.BackColor = System.Drawing.Color.Transparent;
            appearance2.BackColor2 = System.Drawing.Color.Transparent;
            this.ultraExplorerBar2.Appearance = appearance2;
            this.ultraExplorerBar2.Controls.Add(this.lnkName);
            this.ultraExplorerBar2.Controls.Add(this.lnkRelatedItems);
            this.ultraExplorerBar2.Controls.Add(this.lnkIcon);
            this.ultraExplorerBar2.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup2.Container = this.lnkName;
            ultraExplorerBarGroup2.Settings.ContainerHeight = 54;
            ultraExplorerBarGroup2.Text = NameTabKey;
            ultraExplorerBarGroup3.Container = this.lnkIcon;
            ultraExplorerBarGroup3.Settings.ContainerHeight = 82;
            ultraExplorerBarGroup3.Text = "Icon";
            ultraExplorerBarGroup4.Container = this.lnkRelatedItems;
            ultraExplorerBarGroup4.Settings.ContainerHeight = 44;
            ultraExplorerBarGroup4.Text = "Related Records";
            this.ultraExplorerBar2.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup2,
            ultraExplorerBarGroup3,
            ultraExplorerBarGroup4});
            this.ultraExplorerBar2.GroupSettings.Style = ((Infragistics.Win.UltraWinExplorerBar.GroupStyle)(6));
            this.ultraExplorerBar2.GroupSpacing = 12;
            this.ultraExplorerBar2.Location = new System.Drawing.Point(0, 0);
            this.ultraExplorerBar2.Name = "ultraExplorerBar2";
            this.ultraExplorerBar2.Size = new System.Drawing.Size(634, 378);
            this.ultraExplorerBar2.TabIndex = 0;
            // 
            // ultraTabPageControl3
            // 
            this.ultraTabPageControl3.Controls.Add(this.ultraExplorerBar3);
            this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl3.Name = "ultraTabPageControl3";
            this.ultraTabPageControl3.Size = new System.Drawing.Size(634, 378);
            // 
            // ultraExplorerBar3
            // 
            appearance3.BackColor = System.Drawing.Color.Transparent;
            appearance3.BackColor2 = System.Drawing.Color.Transparent;
            this.ultraExplorerBar3.Appearance = appearance3;
            this.ultraExplorerBar3.Controls.Add(this.lnkShowedTabs);
            this.ultraExplorerBar3.Controls.Add(this.lnkLookupMenu);
            this.ultraExplorerBar3.Controls.Add(this.lnkListView);
            this.ultraExplorerBar3.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup5.Container = this.lnkShowedTabs;
            ultraExplorerBarGroup5.Settings.ContainerHeight = 67;
            ultraExplorerBarGroup5.Text = "Tabs";
            ultraExplorerBarGroup6.Container = this.lnkLookupMenu;
            ultraExplorerBarGroup6.Settings.ContainerHeight = 78;
            ultraExplorerBarGroup6.Text = "Lookup Menu";
            ultraExplorerBarGroup7.Container = this.lnkListView;
            ultraExplorerBarGroup7.Settings.ContainerHeight = 79;
            ultraExplorerBarGroup7.Text = "List View";
            this.ultraExplorerBar3.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup5,
            ultraExplorerBarGroup6,
            ultraExplorerBarGroup7});
            this.ultraExplorerBar3.GroupSettings.Style = ((Infragistics.Win.UltraWinExplorerBar.GroupStyle)(6));
            this.ultraExplorerBar3.GroupSpacing = 0;
            this.ultraExplorerBar3.Location = new System.Drawing.Point(0, 0);
            this.ultraExplorerBar3.Name = "ultraExplorerBar3";
            this.ultraExplorerBar3.Size = new System.Drawing.Size(634, 378);
            this.ultraExplorerBar3.TabIndex = 0;
            // 
            // ultraTabPageControl4
            // 
            this.ultraTabPageControl4.Controls.Add(this.ultraExplorerBar4);
            this.ultraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl4.Name = "ultraTabPageControl4";
            this.ultraTabPageControl4.Size = new System.Drawing.Size(634, 378);
            // 
            // ultraExplorerBar4
            // 
            appearance4.BackColor = System.Drawing.Color.Transparent;
            appearance4.BackColor2 = System.Drawing.Color.Transparent;
            this.ultraExplorerBar4.Appearance = appearance4;
            this.ultraExplorerBar4.Controls.Add(this.ultraExplorerBarContainerControl2);
            this.ultraExplorerBar4.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup8.Container = this.ultraExplorerBarContainerControl2;
            ultraExplorerBarGroup8.Text = "Summary";
            this.ultraExplorerBar4.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup8});
            this.ultraExplorerBar4.GroupSettings.Style = ((Infragistics.Win.UltraWinExplorerBar.GroupStyle)(6));
            this.ultraExplorerBar4.Location = new System.Drawing.Point(0, 0);
            this.ultraExplorerBar4.Name = "ultraExplorerBar4";
            this.ultraExplorerBar4.Size = new System.Drawing.Size(634, 378);
            this.ultraExplorerBar4.TabIndex = 3;
            // 
            // pnlButtons
            // 
            this.pnlButtons.BackColor = System.Drawing.Color.WhiteSmoke;
            this.pnlButtons.Controls.Add(this._btnClose);
            this.pnlButtons.Controls.Add(this._btnPrevious);
            this.pnlButtons.Controls.Add(this._btnNext);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 414);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(634, 30);
            this.pnlButtons.TabIndex = 1;
            // 
            // btnClose
            // 
            this._btnClose.Location = new System.Drawing.Point(387, 3);
            this._btnClose.Name = "btnClose";
            this._btnClose.Size = new System.Drawing.Size(75, 23);
            this._btnClose.TabIndex = 2;
            this._btnClose.Text = "Close";
            this._btnClose.UseVisualStyleBackColor = true;
            this._btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnPrevious
            // 
            this._btnPrevious.Enabled = false;
            this._btnPrevious.Location = new System.Drawing.Point(468, 3);
            this._btnPrevious.Name = "btnPrevious";
            this._btnPrevious.Size = new System.Drawing.Size(78, 23);
            this._btnPrevious.TabIndex = 1;
            this._btnPrevious.Text = "< &Previous";
            this._btnPrevious.UseVisualStyleBackColor = true;
            this._btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this._btnNext.Location = new System.Drawing.Point(552, 3);
            this._btnNext.Name = "btnNext";
            this._btnNext.Size = new System.Drawing.Size(75, 23);
            this._btnNext.TabIndex = 0;
            this._btnNext.Text = "&Next >";
            this._btnNext.UseVisualStyleBackColor = true;
            this._btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // tbcMain
            // 
            this.tbcMain.Controls.Add(this.ultraTabSharedControlsPage1);
            this.tbcMain.Controls.Add(this.ultraTabPageControl1);
            this.tbcMain.Controls.Add(this.ultraTabPageControl2);
            this.tbcMain.Controls.Add(this.ultraTabPageControl3);
            this.tbcMain.Controls.Add(this.ultraTabPageControl4);
            this.tbcMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbcMain.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbcMain.Location = new System.Drawing.Point(0, 36);
            this.tbcMain.Name = "tbcMain";
            this.tbcMain.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.tbcMain.ShowTabListButton = Infragistics.Win.DefaultableBoolean.False;
            this.tbcMain.Size = new System.Drawing.Size(634, 378);
            this.tbcMain.Style = ((Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)(8));
            this.tbcMain.TabIndex = 4;
            ultraTab1.Key = WelcomeTabKey;
            ultraTab1.TabPage = this.ultraTabPageControl1;
            ultraTab1.Text = WelcomeTabKey;
            ultraTab2.Key = NameTabKey;
            ultraTab2.TabPage = this.ultraTabPageControl2;
            ultraTab2.Text = "Definition";
            ultraTab3.Key = OptionsTabKey;
            ultraTab3.TabPage = this.ultraTabPageControl3;
            ultraTab3.Text = "Display Options";
            ultraTab4.Key = FinishTabKey;
            ultraTab4.TabPage = this.ultraTabPageControl4;
            ultraTab4.Text = "Completion";
            this.tbcMain.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4});
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(634, 378);
            // 
            // TableWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(634, 476);
            this.Controls.Add(this.tbcMain);
            this.Controls.Add(this.pnlButtons);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TableWizard";
            this.ShowCancelButton = true;
            this.ShowOKButton = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Custom Table Wizard";
            this.Title = "Custom Table Wizard";
            this.Load += new System.EventHandler(this.TableWizard_Load);
            this.Controls.SetChildIndex(this.pnlFooter, 0);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.Controls.SetChildIndex(this.tbcMain, 0);
            this.ultraExplorerBarContainerControl1.ResumeLayout(false);
            this.lnkName.ResumeLayout(false);
            this.lnkName.PerformLayout();
            this.lnkIcon.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picIcon)).EndInit();
            this.lnkRelatedItems.ResumeLayout(false);
            this.lnkRelatedItems.PerformLayout();
            this.lnkShowedTabs.ResumeLayout(false);
            this.lnkShowedTabs.PerformLayout();
            this.lnkLookupMenu.ResumeLayout(false);
            this.pnlLookupMenu.ResumeLayout(false);
            this.pnlLookupMenu.PerformLayout();
            this.lnkListView.ResumeLayout(false);
            this.lnkListView.PerformLayout();
            this.ultraExplorerBarContainerControl2.ResumeLayout(false);
            this.ultraTabPageControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar1)).EndInit();
            this.ultraExplorerBar1.ResumeLayout(false);
            this.ultraTabPageControl2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar2)).EndInit();
            this.ultraExplorerBar2.ResumeLayout(false);
            this.ultraTabPageControl3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar3)).EndInit();
            this.ultraExplorerBar3.ResumeLayout(false);
            this.ultraTabPageControl4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar4)).EndInit();
            this.ultraExplorerBar4.ResumeLayout(false);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tbcMain)).EndInit();
            this.tbcMain.ResumeLayout(false);
            this.ResumeLayout(false);

		}
	}
}
