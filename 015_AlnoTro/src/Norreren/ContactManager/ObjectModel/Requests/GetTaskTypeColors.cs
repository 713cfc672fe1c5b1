/*
 * Request asking for the task type colours of the user in UserInfo, answered with TaskTypeColors.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.Requests
{
    public class GetTaskTypeColors : Request<TaskTypeColors>
    {
        public const string HOOK = "norrerencontactmanager-GetTaskTypeColors";
        public GetTaskTypeColors() : base(ServerInfo.GetServer(MAUI.Runtime)) 
        {
        }

        public GetTaskTypeColors(UserInfo userInfo) : this()
        {
            UserInfo = userInfo;
        }

        public UserInfo UserInfo { get; set; }

        /// <summary>
        /// A null UserInfo fails with the missing-user message. Otherwise both the outcome and
        /// errorMessage are whatever UserInfo.IsValid returns.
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
