/*
 * Request that carries one Layout to the server chosen for MAUI.Runtime and expects a LayoutInfo
 * in reply, with a check of its payload.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.Requests
{
    public class CreateLayout : Request<LayoutInfo>
    {
        public const string HOOK = "norrerencontactmanager-CreateLayout";

        public CreateLayout() : base(ServerInfo.GetServer(MAUI.Runtime)) 
        {
        }

        public CreateLayout(Layout layout) : this()
        {
            Layout = layout;
        }

        public Layout Layout { get; set; }

        /// <summary>
        /// A null Layout fails with the missing-layout message. Otherwise Layout.IsValid decides,
        /// and unlike update and delete no GlobalId is required.
        /// </summary>
        public bool IsValid(out string errorMessage)
        {
            if (Layout == null)
            {
                errorMessage = XF.Resources.ERROR_MISSING_LAYOUT;
                return false;
            }
            else
            {
                return Layout.IsValid(out errorMessage);
            }
        }
    }
}
