/*
 * Controls a sync progress notification, with both synchronous and awaited show and update calls.
 * OnStopButtonTapped is a ConcurrentBag of async handlers: handlers can be added from any thread,
 * but the bag keeps no order.
 */
using System;
using System.Collections.Concurrent;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    public interface ISyncNotificationService
    {
        void Show();
        Task ShowAsync();
        bool Hide();
        void Update(string subTitle, int progressPercent);
        Task<bool> UpdateAsync(string description, int progressPercent);
        ConcurrentBag<Func<Task>> OnStopButtonTapped { get; }
    }
}
