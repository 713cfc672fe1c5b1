/*
 * Dialog that edits a ProxySettings object in place. On load, LoadProxySettings copies an enabled
 * proxy's address, port and optional credentials into the controls. Command update handlers enable
 * the address, port, authentication and test controls only while the matching checkboxes are
 * checked. TestProxy builds a WebProxy from the fields and sends a request through it. Validation
 * runs that test whenever a proxy is in use, so OK succeeds only after a live request works, and
 * SaveFormData then writes the control values back into the same ProxySettings.
 */
using System;
using System.Windows.Forms;
using System.Net;

using Norreren.CommandManagement;
using Norreren.Logging;
using Norreren.SalesCloser.Shared;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.WinUI.BaseForms;


namespace Norreren.SalesCloser.WinUI.Forms
{
  public class ProxySettingsForm : BaseDialogForm
  {   
    #region Forms Controls
    /// <summary>
    /// Holds the object passed to the constructor; SaveFormData writes into it, and the caller
    /// reads it once the dialog returns OK.
    /// </summary>
    public ProxySettings ProxySettings;
    private CheckBox cbUseProxy;
    private Label lblAddress;
    private TextBox tbAddress;
    private Label lblPort;
    private TextBox tbPort;
    private CheckBox cbAuthenticationRequired;
    private Label lblUserName;
    private Label lblPassword;
    private TextBox tbUserName;
    private TextBox tbPassword;
    private Button btnTestProxy;
    private TextBox tbTestResult;
    #endregion
    //==========================================================================
    #region Control Variables
    private bool m_isTestMessageSent = false;
    private System.ComponentModel.IContainer components = null;
    #endregion
    //==========================================================================
    #region Methods - Constructors
    public ProxySettingsForm(ProxySettings proxySettings)
    {
      InitializeComponent();
      ProxySettings = proxySettings;
    }
    #endregion
    //==========================================================================
    #region Methods - Event Handlers

    protected override void OnForm_Load(object sender, System.EventArgs e)
    {
      LoadProxySettings();
      base.OnForm_Load(sender, e);
      SetFormTitle();
    }
    #endregion

    protected override void SaveFormData()
    {
      // With the proxy off, only Enabled, Address and Port are reset; the stored credentials and
      // the authorization flag keep their previous values.
      if(cbUseProxy.Checked)
      {
        ProxySettings.Enabled = true;
        ProxySettings.Address = tbAddress.Text;
        ProxySettings.Port = tbPort.Text;
        ProxySettings.ProtocolVersion = HttpProtocolVersion.Http10;
        if(cbAuthenticationRequired.Checked)
        {
          ProxySettings.AuthorizationRequired = true;
          ProxySettings.ProxyUserName = tbUserName.Text;
          ProxySettings.ProxyPassword = new Password(tbPassword.Text);        
        }
        else
        {
          // Unchecking authentication clears only the flag; the previous user name and password
          // remain stored.
          ProxySettings.AuthorizationRequired = false;
        }
      }
      else
      {
        ProxySettings.Enabled = false;
        ProxySettings.Address = "";
        ProxySettings.Port = "";
      }

    }
    protected override string DialogAbortedWarningMessage
    {
      get { return GlobalUtils.getResourceString("warn.proxy.dialog.abort"); }
    }
    private void LoadProxySettings()
    {
      // A disabled proxy leaves every control at its designer default, so the dialog opens empty
      // and unchecked.
      if(ProxySettings.Enabled)
      {
        cbUseProxy.Checked = true;
        tbAddress.Text = ProxySettings.Address;
        tbPort.Text = ProxySettings.Port;
        if(ProxySettings.AuthorizationRequired)
        {
          cbAuthenticationRequired.Checked = true;
          tbUserName.Text = ProxySettings.ProxyUserName;
          // The stored password is shown decrypted in the masked box, and SaveFormData wraps
          // whatever text it holds in a new Password.
          tbPassword.Text = ProxySettings.ProxyPassword.getDecryptedText();
        }
      }
    }

    /// <summary>
    /// Returns true only after a request through the configured proxy gets a response; an unchecked
    /// proxy, invalid fields or any exception give false. On success it clears IsFormDirty and sets
    /// m_isTestMessageSent, which together enable OK in UpdateCommandOK.
    /// </summary>
    private bool TestProxy()
    {
      Cursor.Current = Cursors.WaitCursor;

      bool isSuccess = false;
      try
      {
        if(cbUseProxy.Checked)
        {
          WebProxy proxyObject;
          if(ValidateProxyAddressData())
          {
            // A port that does not convert or is out of range throws; the exception is caught below
            // and reported as a failed test.
            proxyObject = new WebProxy(tbAddress.Text, Convert.ToInt32(tbPort.Text));
            // The else belongs to the inner if: with authentication checked, invalid credentials
            // end the test with false, and with it unchecked the proxy gets no credentials.
            if(cbAuthenticationRequired.Checked) 
              if(ValidateProxyAuthorizationData())
                proxyObject.Credentials = new NetworkCredential(tbUserName.Text, tbPassword.Text);
              else 
                return false;
          }
          else return false;
          // The test request goes to a fixed address through the proxy over HTTP 1.0, the same
          // version SaveFormData stores with the settings.
          HttpWebRequest willTestProxy =  (HttpWebRequest) WebRequest.Create("https://www.secure-server.example");            
          willTestProxy.ProtocolVersion = HttpVersion.Version10;
          willTestProxy.Proxy = proxyObject;
          // HttpWebRequest throws WebException for error statuses such as 407 or 502, so reaching
          // the next line means a non-error status, shown as text such as OK.
          HttpWebResponse testReply =  (HttpWebResponse)willTestProxy.GetResponse();
          tbTestResult.Text = testReply.StatusCode.ToString();
          testReply.Close();       

          IsFormDirty = false;
          isSuccess = true;
          m_isTestMessageSent = true;
        }
      }
      catch (Exception e)
      {
        // Errors are shown both in a message box and in the result box, and the method returns
        // false.
        GlobalUtils.Message(e.Message, MessageBoxIcon.Stop);
        tbTestResult.Text = e.Message;
      }
      
      Cursor.Current = Cursors.Default;
      return isSuccess;
    }
   /// <summary>
   /// Registers four commands, each bound to one control. Three of them only recompute enabled
   /// states, and TestProxy only has an execute handler that runs the test.
   /// </summary>
   protected override void InitializeCommandManager()
    {
      CommandManager.Commands.Add(
          new Command("UseProxy", null,
            new Command.UpdateHandler(UpdateCommandUseProxy)));
      CommandManager.Commands.Add(
          new Command("ProxyAuthorization", null,
            new Command.UpdateHandler(UpdateCommandProxyAuthorization)));
      CommandManager.Commands.Add(
          new Command("OK", null,
            new Command.UpdateHandler(UpdateCommandOK)));
      CommandManager.Commands.Add(
          new Command("TestProxy", 
            new Command.ExecuteHandler(OnCommandTestProxy), 
            null));

      CommandManager.Commands["UseProxy"].CommandInstances.Add(
        new Object[] {cbUseProxy});

      CommandManager.Commands["ProxyAuthorization"].CommandInstances.Add(
        new Object[] {cbAuthenticationRequired});

      CommandManager.Commands["OK"].CommandInstances.Add(
        new Object[] {btnOKNext});

      CommandManager.Commands["TestProxy"].CommandInstances.Add(
        new Object[] {btnTestProxy});
    }
    private void OnCommandTestProxy(Command cmd)
    {
      TestProxy();
    }
    private void UpdateCommandUseProxy(Command cmd)
    {
      tbAddress.Enabled = cbUseProxy.Checked;
      tbPort.Enabled = cbUseProxy.Checked;
      cbAuthenticationRequired.Enabled = cbUseProxy.Checked;
      btnTestProxy.Enabled = cbUseProxy.Checked;
    }
    private void UpdateCommandProxyAuthorization(Command cmd)
    {
      // User name and password are editable only when both checkboxes are checked.
      if(cbUseProxy.Checked)
      {
        tbUserName.Enabled = cbAuthenticationRequired.Checked;
        tbPassword.Enabled = cbAuthenticationRequired.Checked;
      }
      else
      {
        tbUserName.Enabled = false;
        tbPassword.Enabled = false;
      }
    }
    protected override void UpdateCommandOK(Command cmd)
    {
      // With the proxy on, OK needs a successful test with no edits since it, that is IsFormDirty
      // false and m_isTestMessageSent true. With the proxy off, OK is enabled only while
      // IsFormDirty is true.
      if(cbUseProxy.Checked) btnOKNext.Enabled = !IsFormDirty && m_isTestMessageSent;
      else btnOKNext.Enabled = IsFormDirty;
    }
    #region Methods - Business Logic
    /// <summary>
    /// Empty text, or text that GlobalUtils.isNumeric rejects, gives false; the port range is not
    /// checked here.
    /// </summary>
    private bool IsPortDataValid()
    {
      if(tbPort.Text.Equals("")) return false;
      else if(!GlobalUtils.isNumeric(tbPort.Text)) return false;
      else return true;
    }
    private bool ValidateProxyAddressData()
    {
      FormValidator.ControlValidator validator1 = new FormValidator.ControlValidator(FormValidator.HasTextValidator);
      FormValidator.ControlValidator validator2 = new FormValidator.ControlValidator(FormValidator.IsDataValid);
      // The result is stored in tbPort.Tag before tbPort is checked with
      // FormValidator.IsDataValid.
      tbPort.Tag = IsPortDataValid();

      bool dataIsValid = true;
      if(cbUseProxy.Checked)
      {
        // The non-short-circuit & makes both FieldIsValid calls run even when the first one fails,
        // so address and port are both checked in one pass.
        dataIsValid = 
          (FormValidator.FieldIsValid(epDialogErrorProvider, tbAddress, 
            GlobalUtils.getResourceString("msg.proxy.address.data.invalid"), validator1)
          & FormValidator.FieldIsValid(epDialogErrorProvider, tbPort,
            GlobalUtils.getResourceString("msg.proxy.port.data.invalid"), validator2));
      }

      return dataIsValid;
    }
    private bool ValidateProxyAuthorizationData()
    {
      FormValidator.ControlValidator validator1 = new FormValidator.ControlValidator(FormValidator.HasTextValidator);
      FormValidator.ControlValidator validator2 = new FormValidator.ControlValidator(FormValidator.IsNumericValidator);

      bool dataIsValid = true;
      if(cbAuthenticationRequired.Checked)
      {
        // Same for user name and password, both checked with the has-text validator.
        dataIsValid = 
          (FormValidator.FieldIsValid(epDialogErrorProvider, tbUserName, 
            GlobalUtils.getResourceString("msg.proxy.authorization.data.invalid"), validator1)
          & FormValidator.FieldIsValid(epDialogErrorProvider, tbPassword,
            GlobalUtils.getResourceString("msg.proxy.authentication.data.invalid"), validator1));
      }

      return dataIsValid;
    }


    protected override bool ValidateFormData()
    {
      // Accepting with a proxy enabled performs the live test, so OK waits on the network request.
      if(cbUseProxy.Checked)
        return(this.TestProxy());       
      else return true;
    }

    #endregion
    #region Methods - Dispose
    protected override void Dispose(bool disposing)
    {
      if(disposing && (components != null))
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
      this.cbUseProxy = new System.Windows.Forms.CheckBox();
      this.lblAddress = new System.Windows.Forms.Label();
      this.tbAddress = new System.Windows.Forms.TextBox();
      this.lblPort = new System.Windows.Forms.Label();
      this.tbPort = new System.Windows.Forms.TextBox();
      this.cbAuthenticationRequired = new System.Windows.Forms.CheckBox();
      this.lblUserName = new System.Windows.Forms.Label();
      this.lblPassword = new System.Windows.Forms.Label();
      this.tbUserName = new System.Windows.Forms.TextBox();
      this.tbPassword = new System.Windows.Forms.TextBox();
      this.btnTestProxy = new System.Windows.Forms.Button();
      this.tbTestResult = new System.Windows.Forms.TextBox();
      this.pnlButtons.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).BeginInit();
      this.SuspendLayout();
      // 
      // pnlButtons
      // 
      this.pnlButtons.Location = new System.Drawing.Point(0, 182);
      this.pnlButtons.Size = new System.Drawing.Size(394, 40);
      // 
      // btnOKNext
      // 
      this.btnOKNext.Location = new System.Drawing.Point(210, 8);
      // 
      // btnCancel
      // 
      this.btnCancel.Location = new System.Drawing.Point(297, 8);
      // 
      // cbUseProxy
      // 
      cbUseProxy.AutoSize = true;
      cbUseProxy.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
      cbUseProxy.Location = new System.Drawing.Point(12, 12);
      cbUseProxy.Name = "cbUseProxy";
      cbUseProxy.Size = new System.Drawing.Size(123, 17);
      cbUseProxy.TabIndex = 1;
      cbUseProxy.Text = "Use proxy server";
      cbUseProxy.UseVisualStyleBackColor = true;
      // 
      // lblAddress
      // 
      lblAddress.Location = new System.Drawing.Point(12, 32);
      lblAddress.Name = "lblAddress";
      lblAddress.Size = new System.Drawing.Size(64, 23);
      lblAddress.TabIndex = 2;
      lblAddress.Text = "Address:";
      lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // tbAddress
      // 
      tbAddress.Location = new System.Drawing.Point(82, 33);
      tbAddress.Name = "tbAddress";
      tbAddress.Size = new System.Drawing.Size(161, 21);
      tbAddress.TabIndex = 3;
      // 
      // lblPort
      // 
      lblPort.Location = new System.Drawing.Point(253, 32);
      lblPort.Name = "lblPort";
      lblPort.Size = new System.Drawing.Size(36, 23);
      lblPort.TabIndex = 4;
      lblPort.Text = "Port:";
      lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // tbPort
      // 
      tbPort.Location = new System.Drawing.Point(295, 33);
      tbPort.Name = "tbPort";
      tbPort.Size = new System.Drawing.Size(75, 21);
      tbPort.TabIndex = 5;
      // 
      // cbAuthenticationRequired
      // 
      cbAuthenticationRequired.AutoSize = true;
      cbAuthenticationRequired.Location = new System.Drawing.Point(12, 69);
      cbAuthenticationRequired.Name = "cbAuthenticationRequired";
      cbAuthenticationRequired.Size = new System.Drawing.Size(139, 17);
      cbAuthenticationRequired.TabIndex = 6;
      cbAuthenticationRequired.Text = "Authentication required";
      cbAuthenticationRequired.UseVisualStyleBackColor = true;
      // 
      // lblUserName
      // 
      lblUserName.Location = new System.Drawing.Point(20, 95);
      lblUserName.Name = "lblUserName";
      lblUserName.Size = new System.Drawing.Size(83, 18);
      lblUserName.TabIndex = 7;
      lblUserName.Text = "User name:";
      lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // lblPassword
      // 
      lblPassword.Location = new System.Drawing.Point(46, 119);
      lblPassword.Name = "lblPassword";
      lblPassword.Size = new System.Drawing.Size(57, 13);
      lblPassword.TabIndex = 8;
      lblPassword.Text = "Password:";
      lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // tbUserName
      // 
      tbUserName.Location = new System.Drawing.Point(114, 94);
      tbUserName.Name = "tbUserName";
      tbUserName.Size = new System.Drawing.Size(256, 21);
      tbUserName.TabIndex = 9;
      // 
      // tbPassword
      // 
      tbPassword.Location = new System.Drawing.Point(114, 115);
      tbPassword.Name = "tbPassword";
      tbPassword.UseSystemPasswordChar = true;
      tbPassword.Size = new System.Drawing.Size(256, 21);
      tbPassword.TabIndex = 10;
      // 
      // btnTestProxy
      // 
      btnTestProxy.Location = new System.Drawing.Point(28, 152);
      btnTestProxy.Name = "btnTestProxy";
      btnTestProxy.Size = new System.Drawing.Size(75, 23);
      btnTestProxy.TabIndex = 11;
      btnTestProxy.Text = "Test proxy";
      btnTestProxy.UseVisualStyleBackColor = true;
      // 
      // tbTestResult
      // 
      tbTestResult.Location = new System.Drawing.Point(114, 153);
      tbTestResult.Name = "tbTestResult";
      tbTestResult.Size = new System.Drawing.Size(256, 21);
      tbTestResult.TabIndex = 12;
      // 
      // ProxySettingsForm
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(394, 222);
      this.Controls.Add(this.btnTestProxy);
      this.Controls.Add(this.lblUserName);
      this.Controls.Add(this.lblPassword);
      this.Controls.Add(this.tbTestResult);
      this.Controls.Add(this.tbPassword);
      this.Controls.Add(this.tbUserName);
      this.Controls.Add(this.cbUseProxy);
      this.Controls.Add(this.lblAddress);
      this.Controls.Add(this.cbAuthenticationRequired);
      this.Controls.Add(this.tbAddress);
      this.Controls.Add(this.lblPort);
      this.Controls.Add(this.tbPort);
      this.Name = "ProxySettingsForm";
      this.Text = "Proxy Settings";
      this.Controls.SetChildIndex(this.tbPort, 0);
      this.Controls.SetChildIndex(this.lblPort, 0);
      this.Controls.SetChildIndex(this.tbAddress, 0);
      this.Controls.SetChildIndex(this.cbAuthenticationRequired, 0);
      this.Controls.SetChildIndex(this.lblAddress, 0);
      this.Controls.SetChildIndex(this.cbUseProxy, 0);
      this.Controls.SetChildIndex(this.tbUserName, 0);
      this.Controls.SetChildIndex(this.tbPassword, 0);
      this.Controls.SetChildIndex(this.tbTestResult, 0);
      this.Controls.SetChildIndex(this.lblPassword, 0);
      this.Controls.SetChildIndex(this.lblUserName, 0);
      this.Controls.SetChildIndex(this.btnTestProxy, 0);
      this.Controls.SetChildIndex(this.pnlButtons, 0);
      this.pnlButtons.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.epDialogErrorProvider)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
    #endregion
    
  }
}
