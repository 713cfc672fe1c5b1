/*
 * Shows a registration dialog that adapts to trial state and user mode and tries to activate a
 * license code over HTTP. The constructor stores the remaining trial days and the configuration
 * manager. On load, InitRegisterForm sets control visibility and texts from ACTAddon.AppMode and
 * ACTAddon.UserMode before the base load handler runs. Activate applies the configured proxy and
 * sends the code; on success it sets ActivationDialogResult to OK and closes the form. Continue
 * trial closes the form and leaves the result at Cancel.
 */
using System;
using System.Windows.Forms;
using Norreren.SalesCloser.WinUI.BaseForms;
using Norreren.SalesCloser.Shared;

namespace Norreren.SalesCloser.WinUI.Forms
{
    public partial class RegisterForm : BaseForm
    {
        /// <summary>
        /// Stays Cancel unless activation succeeds, so callers can tell a successful activation
        /// apart from any other close.
        /// </summary>
        public DialogResult ActivationDialogResult = DialogResult.Cancel;
        private int TrialDaysNo = 0;
        private ConfigurationManager.ConfigurationMgr configMgr = null;

        public RegisterForm(int trialDays, ConfigurationManager.ConfigurationMgr mgr)
            : base()
        {
            InitializeComponent();
            TrialDaysNo = trialDays;
            configMgr = mgr;
        }


        protected override void OnForm_Load(object sender, EventArgs e)
        {
            InitRegisterForm();
            base.OnForm_Load(sender, e);
        }

        private void InitRegisterForm()
        {
            // If AppMode is neither trial state, nothing changes and the designer defaults stay,
            // including both trial labels.
            if (ACTAddon.AppMode.Equals(AppMode.TRIAL_ACTIVE))
            {
                if (ACTAddon.UserMode.Equals(UserMode.REGULAR))
                {
                    btnPurchase.Visible = true;
                    lblCompanyName.Visible = true;
                }
                else
                {
                    btnPurchase.Visible = false;
                    lblCompanyName.Visible = false;
                }

                btnTry.Enabled = true;
                lblTrialExpired.Visible = false;
                lblPurchase.Text = "";
                // With 10 days, the text is "10" followed directly by the "warn.trial.days"
                // resource text; no separator is added here.
                lblTrialDays.Text = TrialDaysNo.ToString()+GlobalUtils.getResourceString("warn.trial.days");
            }
            else if (ACTAddon.AppMode.Equals(AppMode.TRIAL_INACTIVE))
            {
                if (ACTAddon.UserMode.Equals(UserMode.REGULAR))
                {
                    btnPurchase.Visible = true;
                    lblCompanyName.Visible = true;
                    lblPurchase.Text = GlobalUtils.getResourceString("warn.license.purchase.regular");
                }
                else
                {
                    btnPurchase.Visible = false;
                    lblCompanyName.Visible = false;
                    lblPurchase.Text = GlobalUtils.getResourceString("warn.license.purchase.reseller");
                }

                btnTry.Enabled = false;
                lblTrialDays.Visible = false;
                lblTrialExpired.Visible = true;
                
            }
        }

        private void OnActivate_Click(Object sender, EventArgs e)
        {
            HttpManager httpManager = new HttpManager((int)ACTAddon.UserMode);
            ConfigurationManager.ProxySettings proxy = configMgr.AppSettings.Proxy;
            // With no proxy settings, the static HttpManager.ProxySetting keeps its previous
            // value; a disabled proxy clears it.
            if (proxy != null)
            {
                if (proxy.Enabled)
                    HttpManager.ProxySetting = proxy;
                else
                    HttpManager.ProxySetting = null;
            }

            bool success = httpManager.ActivationRequest(this.tbLicenseCode.Text);

            // On failure the form stays open, so the user can enter the code again.
            if (success)
            {
                ActivationDialogResult = DialogResult.OK;
                Close();
            }
        }

        private void On_PurchaseClick(Object sender, EventArgs e)
        {
        }

        private void OnTryClick(Object sender, EventArgs e)
        {
            // Closing here leaves ActivationDialogResult at Cancel.
            Close();
        }
    }
}
