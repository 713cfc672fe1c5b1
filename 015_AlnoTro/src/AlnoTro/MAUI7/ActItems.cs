// The app's Act! record collections (missing from the repository): the local store of a type, its
// queue of changes and its sync with the Act! Web API.
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public abstract class ActItems<T> : Items<T>, IActItems<T> where T : ActItem, new()
    {
        private ActQueuedItems<T> queues;

        protected ActItems(DatabaseAbstract database, string endPoint) : base(database)
        {
            EndPoint = endPoint;
            Current = this;
        }

        /// <summary>The store of T the app made last (the app makes one of each).</summary>
        public static ActItems<T> Current { get; private set; }

        /// <summary>The Act! Web API end point of this type (contacts, groups, …).</summary>
        public string EndPoint { get; }

        public ActQueuedItems<T> Queues => queues ??= new ActQueuedItems<T>(this);

        public virtual bool IsSyncEnabled => true;
        public virtual bool IsAutoSyncEnabled => false;
        public bool IsSyncInProgress { get; set; }
        private bool syncRequired = true;

        /// <summary>spQueued_{type}_{queue type or empty}: the queued items; spQueuedNoDataLossAndNoConflicts: the queued items that can be pushed.</summary>
        protected override (string Where, object[] Args)? NamedQuery(string name)
        {
            if (name == "spQueuedNoDataLossAndNoConflicts")
                return ("QueueStatus = ? AND QueueType <> ?", [QueueStatuses.Queued, QueueTypes.None]);
            var parts = name.Split('_');
            if (parts.Length == 3 && parts[0] == "spQueued")
                return Enum.TryParse<QueueTypes>(parts[2], out var type)
                    ? ("QueueStatus = ? AND QueueType = ?", [QueueStatuses.Queued, type])
                    : ("QueueStatus = ?", [QueueStatuses.Queued]);
            return null;
        }

        public override async Task<AsyncResult<List<T>>> Query(string query)
        {
            var result = await base.Query(query);
            if (result) await LoadQueues(result.Data);
            return result;
        }

        public override async Task<AsyncResult<T>> Get(int id)
        {
            var result = await base.Get(id);
            if (result) await LoadQueues([result.Data]);
            return result;
        }

        private async Task LoadQueues(List<T> items)
        {
            var queued = items.Where(i => i.QueueType != QueueTypes.None).ToList();
            if (queued.Count == 0) return;
            var rows = await Database.Query<QueuedItem<T>>("ItemType = ?", typeof(T).Name);
            foreach (var item in queued)
                item.Queue = rows.LastOrDefault(r => r.ItemId == item.Id);
        }

        public async Task<AsyncResult<T>> GetByActId(string actId)
        {
            var db = await Database.For<T>();
            var found = await db.QueryAsync<T>("SELECT * FROM [" + Database.TableName<T>() + "] WHERE ActId = ?", actId);
            await LoadQueues(found);
            return found.Count == 0 ? new AsyncResult<T>(typeof(T).Name + " " + actId + " not found") : new AsyncResult<T>(found[0]);
        }

        /// <summary>The stored items with these Act! ids, by Act! id.</summary>
        public async Task<AsyncResult<Dictionary<string, T>>> GetByActId(string[] actIds)
        {
            var found = new Dictionary<string, T>();
            foreach (var actId in actIds.Distinct())
            {
                var item = await GetByActId(actId);
                if (item) found[actId] = item.Data;
            }
            return new AsyncResult<Dictionary<string, T>>(found);
        }

        public virtual void CopyInternalFields(T existingItem, T freshItem)
        {
            freshItem.Id = existingItem.Id;
            freshItem.QueueType = existingItem.QueueType;
            freshItem.QueueStatus = existingItem.QueueStatus;
            freshItem.IsReported = existingItem.IsReported;
        }

        public async Task<AsyncResult> CreateOrUpdate(T[] items)
        {
            foreach (var item in items)
            {
                var existing = item.id == null ? null : await GetByActId(item.id);
                AsyncResult result;
                if (existing != null && existing)
                {
                    // A record with a change queued keeps the local change.
                    if (existing.Data.IsPushable) continue;
                    CopyInternalFields(existing.Data, item);
                    result = await Update(item);
                }
                else
                    result = await Insert(item);
                if (!result) return result;
            }
            return new AsyncResult(true);
        }

        /// <summary>Queues the change: the item's queue state and a snapshot of it in the queue table.</summary>
        private async Task Enqueue(T item, QueueTypes type)
        {
            // A record Act! has never seen stays a create, whatever is changed after.
            if (item.QueueType == QueueTypes.Create && type == QueueTypes.Update)
                type = QueueTypes.Create;
            if (item.Queue is QueuedItem<T> old)
                await Database.Delete(old);
            item.QueueType = type;
            item.QueueStatus = QueueStatuses.Queued;
            if (!item.IsStored) await Database.Insert(item);
            else await Database.Update(item);
            var row = new QueuedItem<T> { ItemId = item.Id, ActId = item.id, Date = DateTime.Now, Type = type, Item = item };
            await Database.Insert(row);
            item.Queue = row;
            Invalidate();
        }

        public async Task<AsyncResult<T>> CreateAndPush(T item)
        {
            await Enqueue(item, QueueTypes.Create);
            var push = await Queues.Push(item);
            return push ? new AsyncResult<T>(item) : new AsyncResult<T>(push.ErrorMessage);
        }

        public async Task<AsyncResult<T>> UpdateAndPush(T item)
        {
            await Enqueue(item, QueueTypes.Update);
            var push = await Queues.Push(item);
            return push ? new AsyncResult<T>(item) : new AsyncResult<T>(push.ErrorMessage);
        }

        public async Task<AsyncResult> DeleteAndPush(T item)
        {
            // A record Act! has never seen is only dropped here.
            if (string.IsNullOrEmpty(item.id))
            {
                await item.Dequeue();
                return await Delete(item);
            }
            await Enqueue(item, QueueTypes.Delete);
            return await Queues.Push(item);
        }

        public async Task<AsyncResult[]> DeleteAndPush(T[] items)
        {
            var results = new List<AsyncResult>();
            foreach (var item in items)
                results.Add(await DeleteAndPush(item));
            return results.ToArray();
        }

        public virtual Task<List<INotification>> GetNotifications() => Queues.GetNotifications();

        public async Task<AsyncResult<T>> Sync(T item)
        {
            if (string.IsNullOrEmpty(item.id)) return new AsyncResult<T>(typeof(T).Name + " has no Act! id");
            var fresh = await ActAPIRestService.Instance.Value.Get<T>(EndPoint + "/" + item.id);
            if (!fresh) return new AsyncResult<T>(fresh.ErrorMessage);
            CopyInternalFields(item, fresh.Data);
            return await Update(fresh.Data);
        }

        /// <summary>The splash's sync of T: a full pull (no incremental pull, no deletes after).</summary>
        public ActItemsSyncer<T> GetSyncer(bool isIncremental, bool deleteAfter) => new ActSyncServiceProgressItemPullerMulti<T>();

        public async Task StartSync(SyncContext syncContext) => await Sync(syncContext);

        public async Task<AsyncResult> Sync(SyncContext syncContext)
        {
            if (IsSyncInProgress) return new AsyncResult(typeof(T).Name + " sync is in progress");
            IsSyncInProgress = true;
            try
            {
                var result = await GetSyncer(false, false).Run();
                if (result) await OnSyncCompleted(syncContext);
                return result;
            }
            finally
            {
                IsSyncInProgress = false;
            }
        }

        public virtual Task OnSyncCompleted(SyncContext syncContext)
        {
            syncRequired = false;
            Invalidate();
            return Task.CompletedTask;
        }

        public Task<bool> RequiresAutoSync() => Task.FromResult(IsAutoSyncEnabled && syncRequired);

        public Task<bool> IsSyncRequired() => Task.FromResult(syncRequired);

        public Task SetSyncRequired()
        {
            syncRequired = true;
            return Task.CompletedTask;
        }

        /// <summary>Replays every pushable queued change against Act!.</summary>
        public async Task PushQueues()
        {
            var pushable = await Queues.AllPushable();
            if (!pushable) return;
            foreach (var item in pushable.Data)
                await Queues.Push(item);
            await Queues.UpdateQueuedCount();
        }
    }

    /// <summary>A part of a type's items, picked by a named query.</summary>
    public abstract class ActItemsCategory<T> : Items<T> where T : ActItem, new()
    {
        private readonly ActItems<T> master;

        protected ActItemsCategory(ActItems<T> master, string category) : base(master.Database)
        {
            this.master = master;
            Category = category;
        }

        public string Category { get; }

        protected override IItemViews<T> GetViews() => master.Views;

        public override string GetIcon() => master.GetIcon();

        /// <summary>The named query of this part; {0} is the type, {1} the category.</summary>
        protected abstract string GetFilterQuery();

        public override Task<AsyncResult<List<T>>> All() => Query(string.Format(GetFilterQuery(), typeof(T).Name, Category));

        public override Task<AsyncResult<List<T>>> Query(string query) => master.Query(query);

        public virtual Task<List<INotification>> GetNotifications() => Task.FromResult(new List<INotification>());
    }

    /// <summary>The queued changes of one kind (creates, updates or deletes) and how each is sent to Act!.</summary>
    public abstract class ActQueuedItemsCategory<T>(ActQueuedItems<T> queues, QueueTypes type) : ActItemsCategory<T>(queues.Master, type.ToString()) where T : ActItem, new()
    {
        public ActQueuedItems<T> Queues { get; } = queues;
        public QueueTypes Type { get; } = type;

        protected override string GetFilterQuery() => "spQueued_{0}_{1}";

        protected static IActAPIRestService Api => ActAPIRestService.Instance.Value;

        public abstract Task<AsyncResult> Push(T item);

        protected async Task<AsyncResult> Failed(T item, RestService.Result result)
        {
            if (item.Queue is ActQueuedItem<T> queued)
                await queued.SetErrorMessage(result);
            await Queues.UpdateQueuedCount();
            return new AsyncResult(result.ErrorMessage);
        }

        protected async Task<AsyncResult> Pushed(T item)
        {
            await item.Dequeue();
            item.QueueStatus = QueueStatuses.Pushed;
            await Queues.Master.Update(item);
            await Queues.UpdateQueuedCount();
            return new AsyncResult(true);
        }
    }

    public class ActQueuedItemsToCreate<T>(ActQueuedItems<T> queues) : ActQueuedItemsCategory<T>(queues, QueueTypes.Create) where T : ActItem, new()
    {
        public override async Task<AsyncResult> Push(T item)
        {
            var result = await Api.Create(Queues.Master.EndPoint, item);
            if (!result) return await Failed(item, result);
            item.id = result.Data?.id ?? item.id;
            return await Pushed(item);
        }
    }

    public class ActQueuedItemsToUpdate<T>(ActQueuedItems<T> queues) : ActQueuedItemsCategory<T>(queues, QueueTypes.Update) where T : ActItem, new()
    {
        public override async Task<AsyncResult> Push(T item)
        {
            var result = await Api.PartialUpdate(Queues.Master.EndPoint, item);
            if (!result) return await Failed(item, result);
            return await Pushed(item);
        }
    }

    public class ActQueuedItemsToDelete<T>(ActQueuedItems<T> queues) : ActQueuedItemsCategory<T>(queues, QueueTypes.Delete) where T : ActItem, new()
    {
        public override async Task<AsyncResult> Push(T item)
        {
            var result = await Api.Delete<T>(Queues.Master.EndPoint, item.id);
            if (!result) return await Failed(item, result);
            await item.Dequeue();
            await Queues.Master.Delete(item);
            await Queues.UpdateQueuedCount();
            return new AsyncResult(true);
        }
    }

    public static class QueueTypesExtensions
    {
        public static string ToName(this QueueTypes type) => type.ToString();
    }
}
