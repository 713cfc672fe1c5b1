/*
 * Settings dialog for log file limits. On load it copies the log file size and the days to keep
 * from the AppSettings passed to the constructor into two spinners, and on save it writes them
 * back as Int16 values. A proxy button opens ProxySettingsForm on the current proxy settings. An
 * OK result there is held in m_proxySettings and marks this form dirty, and SaveFormData copies it
 * into AppSettings only when it is set. Validation always passes.
 */
using System;
using System.Windows.Forms;

using Norreren.CommandManagement;
using Norreren.Logging;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.WinUI.BaseForms;

namespace Norreren.SalesCloser.WinUI.Forms
{
  public class OptionsForm : BaseDialogForm
  {   
    private static ILogger log = LogManager.GetLogger("SalesCloser");

    #region Forms Controls
    //--------------------------------------------------------------------------
    // Admin options control
    //--------------------------------------------------------------------------
    private Label lblMaxSize;
    private NumericUpDown nudLogFileSize;
    private Label lblMB;
    private Button btnAbout;
    private Label lblKeepFiles;
    private NumericUpDown nudKeepNDays;
    private Label lblDays;
    private GroupBox gbLog;
    private CheckBox cbEnableAddon;
    private GroupBox gbServer;
    private TextBox tbServerUrl;
    private Button btnProxy;
    private Label lblServerUrl;
    private System.ComponentModel.IContainer components = null;
    #endregion
    //==========================================================================
    #region Control Variables
    //--------------------------------------------------------------------------              
    private AppSettings m_appSettings = null;
    /// <summary>
    /// Null until the proxy dialog is closed with OK; while it stays null, SaveFormData leaves
    /// AppSettings.Proxy untouched.
    /// </summary>
    private ProxySettings m_proxySettings = null;
    #endregion
    //==========================================================================
    #region Methods - Constructors
    //---------------------------------------------------------------------------
    public OptionsForm(AppSettings appSettings)
    {
      InitializeComponent();
      m_appSettings = appSettings;
    }
    #endregion
    //==========================================================================
    #region Methods - Event Handlers

    protected override void OnForm_Load(object sender, System.EventArgs e)
    {
      // The controls get their values before the base load handler runs, and the title is set
      // afterwards.
      InitOptions();
      base.OnForm_Load(sender, e);
      SetFormTitle();
    }
    #endregion
    //==========================================================================
    #region Techical Methods
    protected override System.Windows.Forms.Control.ControlCollection EditableControls
    {
      // Only direct children of the form are returned: gbLog, cbEnableAddon and the button panel,
      // not the spinners nested inside gbLog.
      get { return this.Controls; }
    }
    protected override string DialogAbortedWarningMessage
    {
      get { return GlobalUtils.getResourceString("warn.changes.discarded"); }
    }
    #endregion
    //==========================================================================
    #region Methods - Business Logic

    private void InitOptions()
    {
      log.Debug("initAdministrativeOptionsPage");

      // The spinners keep the designer defaults for Minimum and Maximum, 0 to 100, and setting
      // Value outside that range throws ArgumentOutOfRangeException.
      nudLogFileSize.Value = m_appSettings.LogFileSize;
      nudKeepNDays.Value = m_appSettings.KeepFilesNDays;    
      
      log.Debug("/initAdministrativeOptionsPage");
    }

    /// <summary>
    /// btnProxy sits inside gbServer, which the designer leaves hidden and disabled.
    /// </summary>
    private void OnProxySettings_Click(object sender, EventArgs e)
    {
      try
      {
        ProxySettingsForm proxySettingsDialog = new ProxySettingsForm(m_appSettings.Proxy);        
        if (proxySettingsDialog.ShowDialog() == DialogResult.OK)
        {
          m_proxySettings = proxySettingsDialog.ProxySettings;
          // The dialog is marked dirty on any OK result, even when the returned settings equal the
          // old ones.
          IsFormDirty = true;
        }
        proxySettingsDialog.Dispose();
      }
      catch (Exception ex)
      {
        GlobalUtils.Message(ex.Message, MessageBoxIcon.Warning);
      }
    }

 
    protected override void SaveFormData()
    {
      // The spinner values are whole numbers from 0 to 100, so the conversion to Int16 cannot
      // overflow; for example 25 stays 25.
      m_appSettings.LogFileSize = Convert.ToInt16(nudLogFileSize.Value);
      m_appSettings.KeepFilesNDays = Convert.ToInt16(nudKeepNDays.Value);    
      if (m_proxySettings != null)
        m_appSettings.Proxy = m_proxySettings;          
    }

    protected override bool ValidateFormData()
    {
      // There are no checks here, because the spinners already bound both values.
      return true;
    }

    private void OnAbout_Click(object sender, EventArgs e)
    {
      AboutForm aboutDlg = new AboutForm();
      aboutDlg.ShowDialog();
      aboutDlg.Dispose();
    }
    #endregion
    #region Methods - Dispose
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    #endregion
    //==========================================================================
    #region Windows Form Designer generated code
    private void InitializeComponent()
        {
            this.lblMaxSize = new System.Windows.Forms.Label();
            this.nudLogFileSize = new System.Windows.Forms.NumericUpDown();
            this.lblMB = new System.Windows.Forms.Label();
            this.btnAbout = new System.Windows.Forms.Button();
            this.lblKeepFiles = new System.Windows.Forms.Label();
            this.nudKeepNDays = new System.Windows.Forms.NumericUpDown();
            this.lblDays = new System.Windows.Forms.Label();
            this.gbLog = new System.Windows.Forms.GroupBox();
            this.cbEnableAddon = new System.Windows.Forms.CheckBox();
            this.lblServerUrl = new System.Windows.Forms.Label();
            this.btnProxy = new System.Windows.Forms.Button();
            this.tbServerUrl = new System.Windows.Forms.TextBox();
            this.gbServer = new System.Windows.Forms.GroupBox();
            this.pnlButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudLogFileSize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudKeepNDays)).BeginInit();
            this.gbLog.SuspendLayout();
            this.gbServer.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.gbServer);
            this.pnlButtons.Controls.Add(this.btnAbout);
            this.pnlButtons.Location = new System.Drawing.Point(0, 140);
            this.pnlButtons.Size = new System.Drawing.Size(369, 40);
            this.pnlButtons.Controls.SetChildIndex(this.btnAbout, 0);
            this.pnlButtons.Controls.SetChildIndex(this.gbServer, 0);
            this.pnlButtons.Controls.SetChildIndex(this.btnOKNext, 0);
            this.pnlButtons.Controls.SetChildIndex(this.btnCancel, 0);
            // 
            // lblMaxSize
            // 
            this.lblMaxSize.Location = new System.Drawing.Point(6, 17);
            this.lblMaxSize.Name = "lblMaxSize";
            this.lblMaxSize.Size = new System.Drawing.Size(115, 23);
            this.lblMaxSize.TabIndex = 2;
            this.lblMaxSize.Text = "Maximum log file size: ";
            this.lblMaxSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // nudLogFileSize
            // 
            this.nudLogFileSize.Location = new System.Drawing.Point(127, 18);
            this.nudLogFileSize.Name = "nudLogFileSize";
            this.nudLogFileSize.Size = new System.Drawing.Size(38, 21);
            this.nudLogFileSize.TabIndex = 3;
            // 
            // lblMB
            // 
            this.lblMB.Location = new System.Drawing.Point(171, 16);
            this.lblMB.Name = "lblMB";
            this.lblMB.Size = new System.Drawing.Size(42, 23);
            this.lblMB.TabIndex = 4;
            this.lblMB.Text = "MB";
            this.lblMB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnAbout
            // 
            this.btnAbout.Location = new System.Drawing.Point(13, 8);
            this.btnAbout.Name = "btnAbout";
            this.btnAbout.Size = new System.Drawing.Size(75, 23);
            this.btnAbout.TabIndex = 2;
            this.btnAbout.Text = "About...";
            this.btnAbout.UseVisualStyleBackColor = true;
            this.btnAbout.Visible = false;
            this.btnAbout.Click += new System.EventHandler(this.OnAbout_Click);
            // 
            // lblKeepFiles
            // 
            this.lblKeepFiles.Location = new System.Drawing.Point(9, 44);
            this.lblKeepFiles.Name = "lblKeepFiles";
            this.lblKeepFiles.Size = new System.Drawing.Size(112, 23);
            this.lblKeepFiles.TabIndex = 7;
            this.lblKeepFiles.Text = "Keep log files:";
            this.lblKeepFiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // nudKeepNDays
            // 
            this.nudKeepNDays.Location = new System.Drawing.Point(127, 45);
            this.nudKeepNDays.Name = "nudKeepNDays";
            this.nudKeepNDays.Size = new System.Drawing.Size(38, 21);
            this.nudKeepNDays.TabIndex = 8;
            // 
            // lblDays
            // 
            this.lblDays.AutoSize = true;
            this.lblDays.Location = new System.Drawing.Point(171, 49);
            this.lblDays.Name = "lblDays";
            this.lblDays.Size = new System.Drawing.Size(30, 13);
            this.lblDays.TabIndex = 9;
            this.lblDays.Text = "days";
            // 
            // gbLog
            // 
            this.gbLog.Controls.Add(this.lblKeepFiles);
            this.gbLog.Controls.Add(this.nudLogFileSize);
            this.gbLog.Controls.Add(this.lblMaxSize);
            this.gbLog.Controls.Add(this.nudKeepNDays);
            this.gbLog.Controls.Add(this.lblMB);
            this.gbLog.Controls.Add(this.lblDays);
            this.gbLog.Location = new System.Drawing.Point(12, 12);
            this.gbLog.Name = "gbLog";
            this.gbLog.Size = new System.Drawing.Size(344, 86);
            this.gbLog.TabIndex = 10;
            this.gbLog.TabStop = false;
            this.gbLog.Text = "Log file";
            // 
            // cbEnableAddon
            // 
            this.cbEnableAddon.AutoSize = true;
            this.cbEnableAddon.Location = new System.Drawing.Point(12, 104);
            this.cbEnableAddon.Name = "cbEnableAddon";
            this.cbEnableAddon.Size = new System.Drawing.Size(116, 17);
            this.cbEnableAddon.TabIndex = 12;
            this.cbEnableAddon.Text = "Enable SalesCloser";
            this.cbEnableAddon.UseVisualStyleBackColor = true;
            this.cbEnableAddon.Visible = false;
            // 
            // lblServerUrl
            // 
            this.lblServerUrl.Location = new System.Drawing.Point(-12, 18);
            this.lblServerUrl.Name = "lblServerUrl";
            this.lblServerUrl.Size = new System.Drawing.Size(133, 23);
            this.lblServerUrl.TabIndex = 5;
            this.lblServerUrl.Text = "Secure server:";
            this.lblServerUrl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnProxy
            // 
            this.btnProxy.Location = new System.Drawing.Point(259, 47);
            this.btnProxy.Name = "btnProxy";
            this.btnProxy.Size = new System.Drawing.Size(75, 23);
            this.btnProxy.TabIndex = 1;
            this.btnProxy.Text = "Proxy...";
            this.btnProxy.UseVisualStyleBackColor = true;
            this.btnProxy.Click += new System.EventHandler(this.OnProxySettings_Click);
            // 
            // tbServerUrl
            // 
            this.tbServerUrl.Location = new System.Drawing.Point(127, 20);
            this.tbServerUrl.Name = "tbServerUrl";
            this.tbServerUrl.ReadOnly = true;
            this.tbServerUrl.Size = new System.Drawing.Size(207, 21);
            this.tbServerUrl.TabIndex = 6;
            this.tbServerUrl.Text = "https://www.secure-server.example";
            // 
            // gbServer
            // 
            this.gbServer.Controls.Add(this.tbServerUrl);
            this.gbServer.Controls.Add(this.btnProxy);
            this.gbServer.Controls.Add(this.lblServerUrl);
            this.gbServer.Enabled = false;
            this.gbServer.Location = new System.Drawing.Point(12, 37);
            this.gbServer.Name = "gbServer";
            this.gbServer.Size = new System.Drawing.Size(344, 82);
            this.gbServer.TabIndex = 11;
            this.gbServer.TabStop = false;
            this.gbServer.Text = "Secure server";
            this.gbServer.Visible = false;
            // 
            // OptionsForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(369, 180);
            this.Controls.Add(this.cbEnableAddon);
            this.Controls.Add(this.gbLog);
            this.Name = "OptionsForm";
            this.Text = "Settings";
            this.Controls.SetChildIndex(this.gbLog, 0);
            this.Controls.SetChildIndex(this.cbEnableAddon, 0);
            this.Controls.SetChildIndex(this.pnlButtons, 0);
            this.pnlButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudLogFileSize)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudKeepNDays)).EndInit();
            this.gbLog.ResumeLayout(false);
            this.gbLog.PerformLayout();
            this.gbServer.ResumeLayout(false);
            this.gbServer.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
