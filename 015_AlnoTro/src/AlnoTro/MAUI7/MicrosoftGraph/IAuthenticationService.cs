/*
 * Sign-in state for Microsoft Graph: the GraphServiceClient, a signed-in flag, async sign-in and
 * sign-out, and property change notifications.
 */
using System.Threading.Tasks;
using System.ComponentModel;

using Microsoft.Graph;

namespace AlnoTro.MAUI7.MicrosoftGraph
{
    public interface IAuthenticationService : INotifyPropertyChanged
    {
        GraphServiceClient GraphClient { get; }

        bool IsSignedIn { get; }

        Task<bool> IsAuthenticatedAsync();

        Task<bool> SignInAsync();

        Task SignOutAsync();
    }
}
