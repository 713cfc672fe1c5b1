// Stand-in for DeployLX's SecureLicense. The refusing SecureLicenseManager never hands one out;
// the type is here for the members the callers read.
using System;

namespace DeployLX.Licensing.v5
{
    public partial class SecureLicense
    {
        private readonly LimitCollection limits = new LimitCollection();

        private SecureLicense()
        {
        }

        public string SerialNumber { get; private set; }

        public bool IsActivated { get; private set; }

        public bool IsTrial { get; private set; }

        public LimitCollection Limits
        {
            get { return limits; }
        }

        /// <summary>
        /// The serial number's prefix: the text up to and including its first '-'.
        /// </summary>
        public SerialNumberInfo SerialNumberInfo
        {
            get
            {
                if (string.IsNullOrEmpty(SerialNumber)) return null;
                int dash = SerialNumber.IndexOf('-');
                return new SerialNumberInfo(dash < 0 ? SerialNumber : SerialNumber.Substring(0, dash + 1));
            }
        }

        /// <summary>
        /// No trial time is granted.
        /// </summary>
        public TimeMonitor GetTimeMonitor()
        {
            return new TimeMonitor(TimeSpan.Zero);
        }

        /// <summary>
        /// Registration needs the licence server, which refuses: returns false, nothing registered.
        /// </summary>
        public bool ShowRegistrationForm(object instance, Type type, LicenseValidationRequestInfo info)
        {
            return false;
        }

        public void ClearSerialNumbersAndActivationData(bool clearTrialData)
        {
            SerialNumber = null;
            IsActivated = false;
            if (clearTrialData) IsTrial = false;
        }
    }

    public partial class SerialNumberInfo
    {
        public SerialNumberInfo(string prefix)
        {
            Prefix = prefix;
        }

        public string Prefix { get; private set; }
    }

    public partial class TimeMonitor
    {
        public TimeMonitor(TimeSpan timeRemaining)
        {
            TimeRemaining = timeRemaining;
        }

        public TimeSpan TimeRemaining { get; private set; }
    }
}
