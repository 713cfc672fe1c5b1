/*
 * Exposes static refresh, sync and timer-reset entry points. As written, each returns at once, the
 * async ones through an already completed task.
 */
namespace Norreren.NET8.MAUI.Models
{
    public class DependencyServices
    {
        public static async Task DelayedRefreshUserInfo()
        {
            

            await Task.CompletedTask;
        }


        public static async Task DelayedTotalDbSync()
        {

            await Task.CompletedTask;
        }


        public static void ResetTimerOne(bool isEnabled, double newInterval)
        {
        }
    }
}
