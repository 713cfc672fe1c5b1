/*
 * Request that sends a TaskTypeColorsInfo payload in Data and expects TaskTypeColors in reply.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;

namespace Norreren.ContactManager.ObjectModel.Requests
{
    public class UpdateTaskTypeColors : Request<TaskTypeColors>
    {
        public const string HOOK = "norrerencontactmanager-UpdateTaskTypeColors";
        public UpdateTaskTypeColors() : base(ServerInfo.GetServer(MAUI.Runtime)) 
        {
        }

        public UpdateTaskTypeColors(TaskTypeColorsInfo data) : this()
        {
            Data = data;
        }

        public TaskTypeColorsInfo Data { get; set; }

        /// <summary>
        /// Null Data fails with the missing-task-types message. Otherwise Data.IsValid supplies
        /// both the result and errorMessage.
        /// </summary>
        public bool IsValid(out string errorMessage)
        {
            if (Data == null)
            {
                errorMessage = XF.Resources.MISSING_TASK_TYPES;
                return false;
            }
            else
            {
                return Data.IsValid(out errorMessage);
            }
        }
    }
}
