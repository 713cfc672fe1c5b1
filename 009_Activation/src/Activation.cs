/*
 * Validates or deactivates the application's DeployLX license and reports the outcome in an
 * ActivationReturn. On the validation path, LicenseError calls LicenseCheck, which stores the
 * validated license and its expiration date in fields. CheckLicense then reads those fields, so
 * LicenseError must run before the expiry check and before _license is read. A subscription
 * license that is past its expiration date is deactivated and reported as an error, while any
 * other license type is given DateTime.MaxValue and never expires here.
 */
using System;
using DeployLX.Licensing.v5;
using System.Security.Authentication;

namespace Activation
{
    public class Activation
    {
        SecureLicense _license;
        private bool _NoLicense;
        private bool _IsTrial = true;
        private string _NotLicenseMessage;
        private DateTime dateExpiration;

        public ActivationReturn CheckLicense(string AppName,bool isDeactivate)
        {
            // NoLicense starts true, so every early return reports no license, and only the final
            // success path clears it.
            ActivationReturn activationReturn = new ActivationReturn()
            {
                IsError = false,
                ErrorMessage = "",
                IsDeactivated = false,
                IsTrial = false,
                NoLicense = true,
                SecureLicense = null
            };

            // Deactivation skips LicenseCheck entirely; if Deactivate returns false, the result
            // has both IsDeactivated and IsError false.
            if (isDeactivate)
            {
                try
                {
                    
                    var requestInfo = new LicenseValidationRequestInfo()
                    {
                        DontShowForms = true
                    };

                    var license = SecureLicenseManager.Validate(this, null, requestInfo);
                    if (license != null)
                    {
                        if (SecureLicenseManager.Deactivate(license, this, typeof(Activation), null))
                        {
                            activationReturn.IsDeactivated = true;
                        }
                    }
                    else
                    {
                        activationReturn.IsError = true;
                        activationReturn.ErrorMessage = "License is Null, cannot deactivate";
                        return activationReturn;
                    }

                }
                catch (NoLicenseException noex)
                {
                    activationReturn.IsError = true;
                    activationReturn.ErrorMessage = "NoLicenseException: " + noex.ToString();
                    return activationReturn;
                }

                return activationReturn;
            }

            // This call is what fills _license and dateExpiration, which the expiry check and the
            // success path below depend on.
            if (LicenseError())
            {
                activationReturn.IsError = true;
                activationReturn.ErrorMessage = _NotLicenseMessage;
                return activationReturn;
            }

            // For non-subscription licenses dateExpiration is DateTime.MaxValue, so this
            // comparison is never true for them.
            if (DateTime.Now > dateExpiration)
            {
                activationReturn.IsError = true;
                activationReturn.ErrorMessage = "Your subscription of " + AppName + " has Expired.";

                LicenseValidationRequestInfo request = new LicenseValidationRequestInfo();
                request.DontShowForms = true;

                // The return value of Deactivate is not checked, so the expiry message is returned
                // whether or not deactivation succeeded.
                SecureLicenseManager.Deactivate(_license, this, typeof(Activation), request);

                return activationReturn;
            }

            activationReturn.IsTrial = _license.IsTrial;
            activationReturn.SecureLicense = _license;
            activationReturn.NoLicense = false;
            return activationReturn;
        }

        private bool LicenseError()
        {
            try
            {
                // A true result covers every failure except NoLicenseException, which LicenseCheck
                // rethrows into the catch below so a message can be built.
                _NoLicense = LicenseCheck();
                if (_NoLicense)
                    return true;
            }
            catch (NoLicenseException noex)
            {
                NoLicenseMessage(noex);
                _NoLicense = true;
                return true;
            }

            return false;
        }
        /// <summary>
        /// Returns true on any failure; a NoLicenseException goes on to LicenseError for its message.
        /// </summary>
        private bool LicenseCheck()
        {
            try
            {

                _license = SecureLicenseManager.Validate(this, typeof(Activation), null);
                _license.Limits.FindLimitByType(typeof(ActivationLimit), false);
                var serialInfo = EVLEVAN.Licensing.SerialInfo.GetSerialInfoNoUser(_license.SerialNumber);
                // Only the exact string "Subscription" takes the serial's own expiration date.
                if (serialInfo.LicenseType == "Subscription")
                {
                    dateExpiration = serialInfo.ExpirationDate;
                }
                else
                {
                    dateExpiration = DateTime.MaxValue;
                }
                _IsTrial = _license.IsTrial;
                return false;
            }
            catch (NoLicenseException)
            {
                throw;
            }
            catch
            {
                return true;
            }
        }
        private void NoLicenseMessage(NoLicenseException eex)
        {
            string reason = eex.ValidationRecords.ToString();
            // Removes the validation-records text and the "Reason:" label from the exception text,
            // then trims it; for example, "Failed Reason: R" with records text "R" becomes
            // "Failed".
            _NotLicenseMessage = eex.ToString().Replace(reason, string.Empty).Replace("Reason:", string.Empty).Trim();

        }


    }
    #region Activation
    /// <summary>
    /// Result of CheckLicense; SecureLicense is set only when validation succeeds and the license
    /// has not expired.
    /// </summary>
    public class ActivationReturn
    {
        public SecureLicense SecureLicense;
        public bool IsTrial;
        public bool NoLicense;
        public bool IsDeactivated;
        public bool IsError;
        public string ErrorMessage;
    }

    #endregion Activation
}
