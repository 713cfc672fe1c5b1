/*
 * Keeps one shared license state for the process and checks it against the DeployLX
 * SecureLicenseManager. CheckLicense is the core routine: it validates, then fills the shared
 * fields license, isTrial and the expiration values that the other properties read. Initialize
 * runs it once and stores the result. IsLicensed runs it again on every read, so a read can show
 * message boxes and reset license data. Unregister deactivates the current license and raises
 * LicenseDeleted.
 */
using System;
using DeployLX.Licensing.v5;
using TeldaFen.Licensing.Properties;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace TeldaFen.Licensing{
    public sealed partial class QLicenseManager{
        /// <summary>
        /// Assigned once in the static constructor, so every caller shares the same license state.
        /// </summary>
        private static readonly QLicenseManager instance;
        public static QLicenseManager Instance {[MethodImpl(MethodImplOptions.NoInlining)]get{return instance;}}
        private QLicenseManager.LicenseDeletedEventHandler licenseDeleted;
        public event QLicenseManager.LicenseDeletedEventHandler LicenseDeleted{
            // Lock-free subscription: CompareExchange installs the combined delegate only if no
            // other thread changed the field meanwhile, otherwise the loop retries with the newer
            // value.
            [MethodImpl(MethodImplOptions.NoInlining)]
            add{QLicenseManager.LicenseDeletedEventHandler handler=licenseDeleted, oldHandler;do{oldHandler=handler;handler=System.Threading.Interlocked.CompareExchange(ref licenseDeleted,
            (QLicenseManager.LicenseDeletedEventHandler)Delegate.Combine(oldHandler, value), oldHandler);}while((object)handler!=(object)oldHandler);}
            // Same retry loop as add, using Delegate.Remove.
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove{QLicenseManager.LicenseDeletedEventHandler handler=licenseDeleted, oldHandler;do{oldHandler=handler;handler=System.Threading.Interlocked.
            CompareExchange(ref licenseDeleted,(QLicenseManager.LicenseDeletedEventHandler)Delegate.Remove(oldHandler, value), oldHandler);}while((object)handler!=(object)
            oldHandler);}}private bool isInitialized;
        public bool IsInitialized{[MethodImpl(MethodImplOptions.NoInlining)]get{return isInitialized;}[MethodImpl(MethodImplOptions.NoInlining)]private set{
        isInitialized=value;}}private SecureLicense license;private bool isLicensed;
        /// <summary>
        /// Runs a full validation on each read rather than returning the stored isLicensed field.
        /// </summary>
        public bool IsLicensed{[MethodImpl(MethodImplOptions.NoInlining)]get{return CheckLicense();}}
        /// <summary>
        /// Trial mode counts as activated, even when the license itself is not activated.
        /// </summary>
        public bool IsActivated{[MethodImpl(MethodImplOptions.NoInlining)]get{return IsLicenseActivated();}}
        /// <summary>
        /// Reads the field once, so the null check and the SerialNumber read use the same object.
        /// </summary>
        public string LicenseKey{[MethodImpl(MethodImplOptions.NoInlining)]get{var current=license;if(current==null) return null;return current.SerialNumber;
        }}private bool isTrial;
        public bool IsTrial{[MethodImpl(MethodImplOptions.NoInlining)]get{return isTrial;}}private DateTime licenseExpirationDate;
        /// <summary>
        /// Taken from the serial number info, or, during a completed trial with time remaining, set
        /// to now plus that remaining time.
        /// </summary>
        public DateTime LicenseExpirationDate{[MethodImpl(MethodImplOptions.NoInlining)]get{return licenseExpirationDate;}[MethodImpl(MethodImplOptions.NoInlining)]private
        set{licenseExpirationDate=value;}}private bool isLicenseExpirationDateValid;
        /// <summary>
        /// When false, CheckLicense skips the expired-date test for non-trial licenses.
        /// </summary>
        public bool IsLicenseExpirationDateValid{[MethodImpl(MethodImplOptions.NoInlining)]get{return isLicenseExpirationDateValid;}[MethodImpl(MethodImplOptions.NoInlining)]
        private set{isLicenseExpirationDateValid=value;}}
        /// <summary>
        /// Returns null if the license, its serial info or the prefix is null; otherwise removes
        /// every occurrence of the looked-up string from the prefix.
        /// </summary>
        public string LicensePrefix{[MethodImpl(MethodImplOptions.NoInlining)]get{if(license!=null){var serialNumberInfo=license.SerialNumberInfo;
        if(serialNumberInfo!=null){var Prefix = serialNumberInfo.Prefix;return Prefix!=null?Prefix.Replace(GetString(0), ""):null;}}
        return null;}}
        /// <summary>
        /// Private, so the static instance is the only one.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private QLicenseManager(){}
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Initialize(){InitializeLicense();}
        /// <summary>
        /// Does nothing without a license, and raises LicenseDeleted, with null event args, only
        /// when Deactivate reports success.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Unregister(){if(license!=null){if(SecureLicenseManager.Deactivate(license,this,typeof(QLicenseManager), null)){Raise(
        null);}}}
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool InitializeLicense(){try{isLicensed=CheckLicense();if(isLicensed){return true;}return false;}catch(NoLicenseException ex){ShowLicenseError(ex);
        isLicensed=false;return false;}}
        
        /// <summary>
        /// Needs a prior CheckLicense that produced a license, since license is dereferenced
        /// directly; it builds the same request info as CheckLicense.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ShowActivationWindow(){license.ShowRegistrationForm(this, typeof(QLicenseManager),EVLEVAN.Licensing.Requests.GetLicenseRequestInfo(
        GetString(6), Resources.TeldaFen, false));}
        
    	/// <summary>
    	/// A non-trial license that is not activated, or whose valid expiry date has passed, has
    	/// its serial and activation data cleared, a message shown, and is then validated again
    	/// recursively.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.NoInlining)]
        private bool CheckLicense(){try{license =(SecureLicense)SecureLicenseManager.Validate(this,typeof(QLicenseManager),
        EVLEVAN.Licensing.Requests.GetLicenseRequestInfo(GetString(6), Resources.
        TeldaFen, false));if(license==null) return false;EVLEVAN.Licensing.SerialInfoData serialInfo = EVLEVAN.Licensing.SerialInfo.GetSerialInfo(license.SerialNumber);
        // Expiry is compared by calendar date with strict less-than: a license expiring on the
        // 10th still passes on the 10th and fails on the 11th.
        LicenseExpirationDate=serialInfo.ExpirationDate;IsLicenseExpirationDateValid=serialInfo.IsExpirationDateValid;if(license.IsTrial){EVLEVAN.Licensing.TrialRegistration 
        registration = new EVLEVAN.Licensing.TrialRegistration(license);EVLEVAN.Licensing.RegResult result = registration.GetTrialRegistrationStatus(GetString(52));if(result.IsTrialFormCancelled){isTrial=false;}else if(!result.IsCompleted){result = registration.GetTrialRegistrationStatus(GetString(52));}isTrial=result.IsCompleted;if(isTrial){var monitor = license.GetTimeMonitor();if(monitor.TimeRemaining>TimeSpan.Zero
        ){LicenseExpirationDate=DateTime.Now+monitor.TimeRemaining;}}}else if(!license.IsActivated||(serialInfo.IsExpirationDateValid&&LicenseExpirationDate.Date<
        DateTime.Now.Date)){license.ClearSerialNumbersAndActivationData(true);MessageBox.Show(GetString(90),"", 
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation);return CheckLicense();}return license.IsActivated||isTrial;}catch(NoLicenseException){return false;}catch(
        Exception ex){MessageBox.Show(ex.ToString());return false;}}
        /// <summary>
        /// Strips the validation-record text and one looked-up string from the exception text
        /// before showing it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ShowLicenseError(NoLicenseException e){var validationRecords = e.ValidationRecords.ToString();MessageBox.Show(e.ToString().Replace(
        validationRecords,string.Empty).Replace(GetString(246),string.Empty).Trim(), "", MessageBoxButtons.OK, MessageBoxIcon.Hand);}
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Raise(EventArgs e){if(licenseDeleted!=null){licenseDeleted(this,e);}}
    
        /// <summary>
        /// Returns true during a trial, false without a license, otherwise the license's activation
        /// flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool IsLicenseActivated(){if(isTrial) return true;var current=this.license;if(current==null) return false;return current.IsActivated;}
        /// <summary>
        /// Same string lookup as Resources.GetString, keyed by integer id.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetString(int id){return global::c.j.fe(id);}
        /// <summary>
        /// Creates the single instance when the type is first used.
        /// </summary>
        static QLicenseManager(){instance=new QLicenseManager();
        
        }}}
