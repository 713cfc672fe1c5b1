/*
 * Adds synchronisation to the IItems store contracts. The non-generic IActItems holds sync flags
 * and whole-store sync entry points. IActItems<T> adds per-item operations for ActItem types,
 * several named to pair a local change with a push, plus a lookup by Act id and a syncer factory.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IActItems : IItems
    {
        bool IsSyncEnabled { get; }
        bool IsAutoSyncEnabled { get; }
        Task StartSync(SyncContext syncContext);
        Task<AsyncResult> Sync(SyncContext syncContext);
        Task<bool> RequiresAutoSync();
        Task<bool> IsSyncRequired();
        Task SetSyncRequired();
        /// <summary>
        /// IsSyncInProgress is the only member with a setter in the non-generic interface, so any
        /// holder of the interface can change it.
        /// </summary>
        bool IsSyncInProgress { get; set; }
    }

    public interface IActItems<T> : IItems<T>, IActItems where T : ActItem
    {
        Task<AsyncResult<T>> GetByActId(string actId);
        void CopyInternalFields(T existingItem, T freshItem);
        Task<AsyncResult> CreateOrUpdate(T[] items);
        Task<AsyncResult> DeleteAndPush(T item);
        /// <summary>
        /// The array overload returns AsyncResult[] with no single combined result. CreateOrUpdate,
        /// by contrast, returns one AsyncResult for its whole array.
        /// </summary>
        Task<AsyncResult[]> DeleteAndPush(T[] items);
        Task<AsyncResult<T>> UpdateAndPush(T item);
        Task<AsyncResult<T>> CreateAndPush(T item);
        Task<List<INotification>> GetNotifications();
        Task<AsyncResult<T>> Sync(T item);
        /// <summary>
        /// GetSyncer takes an incremental flag and a delete-after flag and returns an
        /// ActItemsSyncer&lt;T&gt; for this store's item type.
        /// </summary>
        ActItemsSyncer<T> GetSyncer(bool isIncremental, bool deleteAfter);
        Task OnSyncCompleted(SyncContext syncContext);
        Task PushQueues();
    }
}
