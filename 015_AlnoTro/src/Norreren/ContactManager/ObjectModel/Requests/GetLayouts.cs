/*
 * Request for one user's layouts, answered with LayoutInfos, where the user's details travel in
 * UserInfo.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.Requests
{
    public class GetLayouts : Request<LayoutInfos>
    {
        public const string HOOK = "norrerencontactmanager-GetLayouts";

        public GetLayouts() : base(ServerInfo.GetServer(MAUI.Runtime)) 
        {
        }

        public GetLayouts(UserInfo userInfo) : this()
        {
            UserInfo = userInfo;
        }

        public UserInfo UserInfo { get; set; }

        /// <summary>
        /// A null UserInfo fails with the missing-user message. Otherwise both the result and
        /// errorMessage come straight from UserInfo.IsValid.
        /// </summary>
        public bool IsValid(out string errorMessage)
        {
            if (UserInfo == null)
            {
                errorMessage = XF.Resources.ERROR_MISSING_USER_INFO;
                return false;
            }
            else
            {
                return UserInfo.IsValid(out errorMessage);
            }
        }
    }
}
