using System.IO;
using DeployLX.Licensing.v5;

namespace EVLEVAN.Licensing
{
    public static class Requests
    {
        /// <summary>
        /// The request that validation is given: the licence file (a bare name is looked for beside
        /// this assembly) and the licence data the program embeds.
        /// </summary>
        public static LicenseValidationRequestInfo GetLicenseRequestInfo(string licenseFileName, byte[] licenseData, bool dontShowForms = false)
        {
            string folder = Path.GetDirectoryName(typeof(Requests).Assembly.Location);
            return new LicenseValidationRequestInfo()
            {
                LicenseFile = Path.Combine(folder, licenseFileName),
                LicenseData = licenseData,
                DontShowForms = dontShowForms
            };
        }
    }
}
