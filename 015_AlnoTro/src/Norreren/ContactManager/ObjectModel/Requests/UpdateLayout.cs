/*
 * Request that carries a changed Layout and expects a LayoutInfo in reply. Its check demands a
 * layout that already has a GlobalId.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.Requests
{
    public class UpdateLayout : Request<LayoutInfo>
    {
        public const string HOOK = "norrerencontactmanager-UpdateLayout";

        public UpdateLayout() : base(ServerInfo.GetServer(MAUI.Runtime)) 
        {
        }

        public UpdateLayout(Layout layout) : this()
        {
            Layout = layout;
        }

        public Layout Layout { get; set; }

        /// <summary>
        /// The checks run in order: null layout, then empty GlobalId, then Layout.IsValid. The null
        /// test must precede the GlobalId test, which reads through Layout.
        /// </summary>
        public bool IsValid(out string errorMessage)
        {
            if (Layout == null)
            {
                errorMessage = XF.Resources.ERROR_MISSING_LAYOUT;
                return false;
            }
            else if (Layout.GlobalId.IsEmpty())
            {
                errorMessage = XF.Resources.ERROR_MISSING_LAYOUT_GLOBALID;
                return false;
            }
            else
            {
                return Layout.IsValid(out errorMessage);
            }
        }
    }
}
