using DeployLX.Licensing.v5;

namespace EVLEVAN.Licensing
{
    /// <summary>
    /// Registers a trial licence with the licence server through its registration form.
    /// </summary>
    public class TrialRegistration
    {
        private readonly SecureLicense _license;

        public TrialRegistration(SecureLicense license)
        {
            _license = license;
        }

        /// <summary>
        /// Shows the registration form for the product's trial. Completed when the trial was
        /// registered; the form closed without registering counts as cancelled.
        /// </summary>
        public RegResult GetTrialRegistrationStatus(string productName)
        {
            var request = Requests.GetLicenseRequestInfo(productName + ".lic", null);
            bool registered = _license.ShowRegistrationForm(this, typeof(TrialRegistration), request);
            return new RegResult() { IsCompleted = registered, IsTrialFormCancelled = !registered };
        }
    }

    public class RegResult
    {
        public bool IsCompleted;
        public bool IsTrialFormCancelled;
    }
}
