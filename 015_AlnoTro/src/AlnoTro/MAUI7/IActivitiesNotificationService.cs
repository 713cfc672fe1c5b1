/*
 * Contract for notifications tied to Activity items. Cancel is the only synchronous member and
 * reports its outcome as a bool; the other members are awaited.
 */
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IActivitiesNotificationService
    {
        Task<AsyncResult> CreateOrUpdate(Activity activity);
        bool Cancel(Activity activity);
        Task Test(Activity activity);
        Task StartCaching();
        Task EndCaching();
    }
}
