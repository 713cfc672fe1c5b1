// Stand-in for DeployLX's SecureLicenseManager (licence server and client). It finds no licence
// on this machine and refuses every validation and deactivation, whatever it is asked.
using System;
using System.IO;

namespace DeployLX.Licensing.v5
{
    public static partial class SecureLicenseManager
    {
        /// <summary>
        /// Looks at each source the request names and records why it holds no usable licence, then
        /// throws NoLicenseException, as on a machine with no licence installed.
        /// </summary>
        public static SecureLicense Validate(object instance, Type type, LicenseValidationRequestInfo info)
        {
            Type licensedType = type ?? (instance != null ? instance.GetType() : null);
            string name = licensedType != null ? licensedType.FullName : "this program";

            var records = new ValidationRecordCollection();
            records.Add(new ValidationRecord("No licence for " + name + " is installed on this machine."));
            if (info != null && !string.IsNullOrEmpty(info.LicenseFile))
            {
                records.Add(new ValidationRecord(File.Exists(info.LicenseFile)
                    ? "The licence file " + info.LicenseFile + " is not accepted."
                    : "The licence file " + info.LicenseFile + " was not found."));
            }
            if (info != null)
            {
                records.Add(new ValidationRecord(info.LicenseData == null || info.LicenseData.Length == 0
                    ? "No licence data is embedded."
                    : "The embedded licence data is not accepted."));
            }

            throw new NoLicenseException("No valid licence was found for " + name + ".", records);
        }

        /// <summary>
        /// Deactivation needs the licence server, which refuses: nothing is deactivated.
        /// </summary>
        public static bool Deactivate(SecureLicense license, object instance, Type type, LicenseValidationRequestInfo info)
        {
            return false;
        }
    }
}
