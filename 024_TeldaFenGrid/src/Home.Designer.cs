namespace TeldaFen.Grid
{
    partial class Home
    {
        private System.ComponentModel.IContainer components = null;

        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup1 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup2 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup3 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup ultraExplorerBarGroup4 = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            this.containerHelp = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lnkHelpFile = new System.Windows.Forms.LinkLabel();
            this.lblHelp = new System.Windows.Forms.Label();
            this.containerGettingStarted = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lnkGettingStarted = new System.Windows.Forms.LinkLabel();
            this.lblGettingStarted = new System.Windows.Forms.Label();
            this.containerConfiguration = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.lnkGoToTables = new System.Windows.Forms.LinkLabel();
            this.lblConfiguration = new System.Windows.Forms.Label();
            this.containerOptions = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl();
            this.chkShowWelcomeScreen = new System.Windows.Forms.CheckBox();
            this.lblPersonalSettingsInfo = new System.Windows.Forms.Label();
            this.lnkOpenWelcomeScreen = new System.Windows.Forms.LinkLabel();
            this.lnkSaveDefaultPersonalSettings = new System.Windows.Forms.LinkLabel();
            this.lblPersonalSettings = new System.Windows.Forms.Label();
            this.txtInfo = new System.Windows.Forms.TextBox();
            this.chkOption = new System.Windows.Forms.CheckBox();
            this.ultraExplorerBar = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblSubtitle = new System.Windows.Forms.Label();
            this.containerHelp.SuspendLayout();
            this.containerGettingStarted.SuspendLayout();
            this.containerConfiguration.SuspendLayout();
            this.containerOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar)).BeginInit();
            this.ultraExplorerBar.SuspendLayout();
            this.SuspendLayout();
            // 
            // containerHelp
            // 
            this.containerHelp.AutoSize = true;
            this.containerHelp.Controls.Add(this.lnkHelpFile);
            this.containerHelp.Controls.Add(this.lblHelp);
            this.containerHelp.Location = new System.Drawing.Point(28, 4);
            this.containerHelp.Name = "containerHelp";
            this.containerHelp.Size = new System.Drawing.Size(582, 30);
            this.containerHelp.TabIndex = 1;
            // 
            // lnkHelpFile
            // 
            this.lnkHelpFile.AutoSize = true;
            this.lnkHelpFile.Dock = System.Windows.Forms.DockStyle.Top;
            this.lnkHelpFile.Location = new System.Drawing.Point(0, 17);
            this.lnkHelpFile.Name = "lnkHelpFile";
            this.lnkHelpFile.Size = new System.Drawing.Size(77, 13);
            this.lnkHelpFile.TabIndex = 1;
            this.lnkHelpFile.TabStop = true;
            this.lnkHelpFile.Text = "Open help file";
            this.lnkHelpFile.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkOpenAdvancedUserHelp);
            // 
            // lblHelp
            // 
            this.lblHelp.AutoSize = true;
            this.lblHelp.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblHelp.Location = new System.Drawing.Point(0, 0);
            this.lblHelp.Name = "lblHelp";
            this.lblHelp.Padding = new System.Windows.Forms.Padding(0, 0, 0, 4);
            this.lblHelp.Size = new System.Drawing.Size(475, 17);
            this.lblHelp.TabIndex = 0;
            this.lblHelp.Text = "Read the introduction to learn how to use this tool.";
            // 
            // containerGettingStarted
            // 
            this.containerGettingStarted.AutoSize = true;
            this.containerGettingStarted.Controls.Add(this.lnkGettingStarted);
            this.containerGettingStarted.Controls.Add(this.lblGettingStarted);
            this.containerGettingStarted.Location = new System.Drawing.Point(28, 93);
            this.containerGettingStarted.Name = "containerGettingStarted";
            this.containerGettingStarted.Size = new System.Drawing.Size(582, 30);
            this.containerGettingStarted.TabIndex = 2;
            // 
            // lnkGettingStarted
            // 
            this.lnkGettingStarted.AutoSize = true;
            this.lnkGettingStarted.Dock = System.Windows.Forms.DockStyle.Top;
            this.lnkGettingStarted.Location = new System.Drawing.Point(0, 17);
            this.lnkGettingStarted.Name = "lnkGettingStarted";
            this.lnkGettingStarted.Size = new System.Drawing.Size(138, 13);
            this.lnkGettingStarted.TabIndex = 1;
            this.lnkGettingStarted.TabStop = true;
            this.lnkGettingStarted.Text = "Import the database schema";
            this.lnkGettingStarted.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkGettingStarted_LinkClicked);
            // 
            // lblGettingStarted
            // 
            this.lblGettingStarted.AutoSize = true;
            this.lblGettingStarted.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblGettingStarted.Location = new System.Drawing.Point(0, 0);
            this.lblGettingStarted.Name = "lblGettingStarted";
            this.lblGettingStarted.Padding = new System.Windows.Forms.Padding(0, 0, 0, 4);
            this.lblGettingStarted.Size = new System.Drawing.Size(523, 17);
            this.lblGettingStarted.TabIndex = 0;
            this.lblGettingStarted.Text = "Import the database schema to get started.";
            // 
            // containerConfiguration
            // 
            this.containerConfiguration.AutoSize = true;
            this.containerConfiguration.Controls.Add(this.lnkGoToTables);
            this.containerConfiguration.Controls.Add(this.lblConfiguration);
            this.containerConfiguration.Location = new System.Drawing.Point(28, 182);
            this.containerConfiguration.Name = "containerConfiguration";
            this.containerConfiguration.Size = new System.Drawing.Size(582, 30);
            this.containerConfiguration.TabIndex = 4;
            // 
            // lnkGoToTables
            // 
            this.lnkGoToTables.AutoSize = true;
            this.lnkGoToTables.Dock = System.Windows.Forms.DockStyle.Top;
            this.lnkGoToTables.Location = new System.Drawing.Point(0, 17);
            this.lnkGoToTables.Name = "lnkGoToTables";
            this.lnkGoToTables.Size = new System.Drawing.Size(68, 13);
            this.lnkGoToTables.TabIndex = 1;
            this.lnkGoToTables.TabStop = true;
            this.lnkGoToTables.Text = "Go to settings";
            this.lnkGoToTables.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkGoToSettings);
            // 
            // lblConfiguration
            // 
            this.lblConfiguration.AutoSize = true;
            this.lblConfiguration.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblConfiguration.Location = new System.Drawing.Point(0, 0);
            this.lblConfiguration.Name = "lblConfiguration";
            this.lblConfiguration.Padding = new System.Windows.Forms.Padding(0, 0, 0, 4);
            this.lblConfiguration.Size = new System.Drawing.Size(550, 17);
            this.lblConfiguration.TabIndex = 0;
            this.lblConfiguration.Text = "Review the application settings.";
            // 
            // containerOptions
            // 
            this.containerOptions.AutoSize = true;
            this.containerOptions.Controls.Add(this.chkShowWelcomeScreen);
            this.containerOptions.Controls.Add(this.lblPersonalSettingsInfo);
            this.containerOptions.Controls.Add(this.lblPersonalSettings);
            this.containerOptions.Controls.Add(this.lnkSaveDefaultPersonalSettings);
            this.containerOptions.Controls.Add(this.lnkOpenWelcomeScreen);
            this.containerOptions.Controls.Add(this.chkOption);
            this.containerOptions.Controls.Add(this.txtInfo);
            this.containerOptions.Location = new System.Drawing.Point(28, 271);
            this.containerOptions.Name = "containerOptions";
            this.containerOptions.Size = new System.Drawing.Size(582, 219);
            this.containerOptions.TabIndex = 3;
            // 
            // chkShowWelcomeScreen
            // 
            this.chkShowWelcomeScreen.AutoSize = true;
            this.chkShowWelcomeScreen.Location = new System.Drawing.Point(4, 4);
            this.chkShowWelcomeScreen.Name = "chkShowWelcomeScreen";
            this.chkShowWelcomeScreen.Size = new System.Drawing.Size(218, 17);
            this.chkShowWelcomeScreen.TabIndex = 0;
            this.chkShowWelcomeScreen.Text = "Show the welcome screen at startup";
            this.chkShowWelcomeScreen.UseVisualStyleBackColor = true;
            this.chkShowWelcomeScreen.CheckedChanged += new System.EventHandler(this.chkShowWelcomeScreen_CheckedChanged);
            // 
            // lblPersonalSettingsInfo
            // 
            this.lblPersonalSettingsInfo.Location = new System.Drawing.Point(20, 77);
            this.lblPersonalSettingsInfo.Name = "lblPersonalSettingsInfo";
            this.lblPersonalSettingsInfo.Size = new System.Drawing.Size(465, 32);
            this.lblPersonalSettingsInfo.TabIndex = 5;
            this.lblPersonalSettingsInfo.Text = "Save your current personal settings as the default for new users.";
            // 
            // lblPersonalSettings
            // 
            this.lblPersonalSettings.AutoSize = true;
            this.lblPersonalSettings.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPersonalSettings.Location = new System.Drawing.Point(20, 61);
            this.lblPersonalSettings.Name = "lblPersonalSettings";
            this.lblPersonalSettings.Size = new System.Drawing.Size(174, 13);
            this.lblPersonalSettings.TabIndex = 4;
            this.lblPersonalSettings.Text = "Default personal settings";
            // 
            // lnkSaveDefaultPersonalSettings
            // 
            this.lnkSaveDefaultPersonalSettings.AutoSize = true;
            this.lnkSaveDefaultPersonalSettings.Location = new System.Drawing.Point(203, 91);
            this.lnkSaveDefaultPersonalSettings.Name = "lnkSaveDefaultPersonalSettings";
            this.lnkSaveDefaultPersonalSettings.Size = new System.Drawing.Size(205, 13);
            this.lnkSaveDefaultPersonalSettings.TabIndex = 3;
            this.lnkSaveDefaultPersonalSettings.TabStop = true;
            this.lnkSaveDefaultPersonalSettings.Text = "Save as default personal settings";
            this.lnkSaveDefaultPersonalSettings.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkSaveDefaultPersonalSettings_LinkClicked);
            // 
            // lnkOpenWelcomeScreen
            // 
            this.lnkOpenWelcomeScreen.AutoSize = true;
            this.lnkOpenWelcomeScreen.Location = new System.Drawing.Point(20, 24);
            this.lnkOpenWelcomeScreen.Name = "lnkOpenWelcomeScreen";
            this.lnkOpenWelcomeScreen.Size = new System.Drawing.Size(118, 13);
            this.lnkOpenWelcomeScreen.TabIndex = 2;
            this.lnkOpenWelcomeScreen.TabStop = true;
            this.lnkOpenWelcomeScreen.Text = "Open the welcome screen";
            this.lnkOpenWelcomeScreen.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkOpenWelcomeScreen_LinkClicked);
            // 
            // chkOption
            // 
            this.chkOption.AutoSize = true;
            this.chkOption.Location = new System.Drawing.Point(4, 131);
            this.chkOption.Name = "chkOption";
            this.chkOption.Size = new System.Drawing.Size(210, 17);
            this.chkOption.TabIndex = 8;
            this.chkOption.Text = "Remember this setting";
            this.chkOption.UseVisualStyleBackColor = true;
            this.chkOption.CheckedChanged += new System.EventHandler(this.chkOption_CheckedChanged);
            // 
            // txtInfo
            // 
            this.txtInfo.Location = new System.Drawing.Point(23, 196);
            this.txtInfo.Name = "txtInfo";
            this.txtInfo.ReadOnly = true;
            this.txtInfo.Size = new System.Drawing.Size(405, 20);
            this.txtInfo.TabIndex = 7;
            this.txtInfo.Visible = false;
            // 
            // ultraExplorerBar
            // 
            appearance1.BackColor = System.Drawing.Color.White;
            appearance1.BackColor2 = System.Drawing.Color.White;
            this.ultraExplorerBar.Appearance = appearance1;
            this.ultraExplorerBar.Controls.Add(this.containerHelp);
            this.ultraExplorerBar.Controls.Add(this.containerGettingStarted);
            this.ultraExplorerBar.Controls.Add(this.containerOptions);
            this.ultraExplorerBar.Controls.Add(this.containerConfiguration);
            this.ultraExplorerBar.Dock = System.Windows.Forms.DockStyle.Fill;
            ultraExplorerBarGroup1.Container = this.containerHelp;
            appearance2.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup1.Settings.AppearancesSmall.ActiveAppearance = appearance2;
            appearance3.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup1.Settings.AppearancesSmall.Appearance = appearance3;
            appearance4.BackColor = System.Drawing.Color.Gainsboro;
            appearance4.BackColor2 = System.Drawing.Color.LightGray;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup1.Settings.AppearancesSmall.HeaderAppearance = appearance4;
            ultraExplorerBarGroup1.Settings.ContainerHeight = 30;
            ultraExplorerBarGroup1.Text = "Help";
            ultraExplorerBarGroup2.Container = this.containerGettingStarted;
            appearance5.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup2.Settings.AppearancesSmall.ActiveAppearance = appearance5;
            appearance6.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup2.Settings.AppearancesSmall.Appearance = appearance6;
            appearance7.BackColor = System.Drawing.Color.Gainsboro;
            appearance7.BackColor2 = System.Drawing.Color.LightGray;
            appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup2.Settings.AppearancesSmall.HeaderAppearance = appearance7;
            ultraExplorerBarGroup2.Settings.ContainerHeight = 30;
            ultraExplorerBarGroup2.Text = "Getting Started";
            ultraExplorerBarGroup3.Container = this.containerConfiguration;
            appearance8.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup3.Settings.AppearancesSmall.ActiveAppearance = appearance8;
            appearance9.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup3.Settings.AppearancesSmall.Appearance = appearance9;
            appearance10.BackColor = System.Drawing.Color.Gainsboro;
            appearance10.BackColor2 = System.Drawing.Color.LightGray;
            appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup3.Settings.AppearancesSmall.HeaderAppearance = appearance10;
            ultraExplorerBarGroup3.Settings.ContainerHeight = 30;
            ultraExplorerBarGroup3.Text = "Configuration";
            ultraExplorerBarGroup4.Container = this.containerOptions;
            appearance11.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup4.Settings.AppearancesSmall.ActiveAppearance = appearance11;
            appearance12.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            ultraExplorerBarGroup4.Settings.AppearancesSmall.Appearance = appearance12;
            appearance13.BackColor = System.Drawing.Color.Gainsboro;
            appearance13.BackColor2 = System.Drawing.Color.LightGray;
            appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            ultraExplorerBarGroup4.Settings.AppearancesSmall.HeaderAppearance = appearance13;
            ultraExplorerBarGroup4.Settings.ContainerHeight = 219;
            ultraExplorerBarGroup4.Text = "Options";
            this.ultraExplorerBar.Groups.AddRange(new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup[] {
            ultraExplorerBarGroup1,
            ultraExplorerBarGroup2,
            ultraExplorerBarGroup3,
            ultraExplorerBarGroup4});
            this.ultraExplorerBar.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer;
            this.ultraExplorerBar.Location = new System.Drawing.Point(0, 51);
            this.ultraExplorerBar.Name = "ultraExplorerBar";
            this.ultraExplorerBar.Size = new System.Drawing.Size(648, 515);
            this.ultraExplorerBar.TabIndex = 0;
            this.ultraExplorerBar.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.White;
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(648, 29);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "Welcome";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblSubtitle
            // 
            this.lblSubtitle.BackColor = System.Drawing.Color.White;
            this.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblSubtitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSubtitle.Location = new System.Drawing.Point(0, 29);
            this.lblSubtitle.Name = "lblSubtitle";
            this.lblSubtitle.Size = new System.Drawing.Size(648, 22);
            this.lblSubtitle.TabIndex = 2;
            this.lblSubtitle.Text = "Choose a task to begin";
            this.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Home
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(234, 234, 234);
            this.Controls.Add(this.ultraExplorerBar);
            this.Controls.Add(this.lblSubtitle);
            this.Controls.Add(this.lblTitle);
            this.Name = "Home";
            this.Size = new System.Drawing.Size(648, 566);
            this.Load += new System.EventHandler(this.Home_Load);
            this.containerHelp.ResumeLayout(false);
            this.containerHelp.PerformLayout();
            this.containerGettingStarted.ResumeLayout(false);
            this.containerGettingStarted.PerformLayout();
            this.containerConfiguration.ResumeLayout(false);
            this.containerConfiguration.PerformLayout();
            this.containerOptions.ResumeLayout(false);
            this.containerOptions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExplorerBar)).EndInit();
            this.ultraExplorerBar.ResumeLayout(false);
            this.ultraExplorerBar.PerformLayout();
            this.ResumeLayout(false);
        }

        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar ultraExplorerBar;
        internal System.Windows.Forms.LinkLabel lnkHelpFile;
        internal System.Windows.Forms.Label lblHelp;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl containerHelp;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl containerGettingStarted;
        internal System.Windows.Forms.LinkLabel lnkGettingStarted;
        internal System.Windows.Forms.Label lblGettingStarted;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl containerOptions;
        internal System.Windows.Forms.Label lblTitle;
        internal Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl containerConfiguration;
        internal System.Windows.Forms.LinkLabel lnkGoToTables;
        internal System.Windows.Forms.Label lblConfiguration;
        internal System.Windows.Forms.Label lblSubtitle;
        internal System.Windows.Forms.CheckBox chkShowWelcomeScreen;
        internal System.Windows.Forms.LinkLabel lnkOpenWelcomeScreen;
        internal System.Windows.Forms.LinkLabel lnkSaveDefaultPersonalSettings;
        internal System.Windows.Forms.Label lblPersonalSettings;
        internal System.Windows.Forms.Label lblPersonalSettingsInfo;
        internal System.Windows.Forms.TextBox txtInfo;
        private System.Windows.Forms.CheckBox chkOption;
    }
}
