// Stand-in for DeployLX's LicenseValidationRequestInfo: what a validation is asked to look at.
namespace DeployLX.Licensing.v5
{
    public partial class LicenseValidationRequestInfo
    {
        /// <summary>Validation shows no licensing forms.</summary>
        public bool DontShowForms { get; set; }

        /// <summary>Full path of the licence file to look for.</summary>
        public string LicenseFile { get; set; }

        /// <summary>Licence data embedded in the program.</summary>
        public byte[] LicenseData { get; set; }
    }
}
