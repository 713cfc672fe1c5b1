/*
 * Microsoft Graph calls for the current user: profile, photo stream, sending a message, and the
 * OneDrive root as an IDirectory.
 */
using System.Threading.Tasks;

using Champ.Core;

using AlnoTro.MAUI7.Emailing;
using AlnoTro.MAUI7.FileStorage;

using Microsoft.Graph.Models;

namespace AlnoTro.MAUI7.MicrosoftGraph
{
    public interface IGraphService
    {
        Task<User> GetUserInfoAsync();

        Task<System.IO.Stream> GetUserPhotoAsync();

        /// <summary>
        /// Qualified because Microsoft.Graph.Models also defines a Message type.
        /// </summary>
        Task<AsyncResult> SendEmail(Emailing.Message message);

        Task<AsyncResult<IDirectory>> GetOneDriveRootDirectory();
    }
}
