/*
 * Request that carries a TrialLicenseInfo and expects a TrialLicense in reply. It is bound at
 * construction to the server that ServerInfo.GetServer returns for MAUI.Runtime.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.GetTrialLicense
{
    public class Request : Request<TrialLicense>
    {
        public const string HOOK = "norrerenlicensing-GetTrialLicense";
        public Request() : base(ServerInfo.GetServer(MAUI.Runtime))
        {
        }

        public Request(TrialLicenseInfo trialLicenseInfo) : this()
        {
            TrialLicenseInfo = trialLicenseInfo;
        }
        public TrialLicenseInfo TrialLicenseInfo { get; set; }
    }
}
