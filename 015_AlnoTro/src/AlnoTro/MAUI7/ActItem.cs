// The app's Act! records (missing from the repository): items that live both here and in Act!,
// with the queue of changes not yet sent to the Act! Web API.
using Champ.Core;
using Newtonsoft.Json;
using SQLite;

namespace AlnoTro.MAUI7
{
    /// <summary>What a notification shows of a queued change.</summary>
    public interface IActQueuedItem
    {
        string ErrorMessage { get; }
        DateTime ErrorAt { get; }
    }

    public abstract partial class ActQueuedItem<T> : IActQueuedItem
    {
        DateTime IActQueuedItem.ErrorAt => ErrorAt ?? default;
    }

    /// <summary>A queued change of a T, kept in the store of T. The queues of the types that share a store
    /// file share its table (QueuedItem`1), so each row names its type.</summary>
    public class QueuedItem<T> : ActQueuedItem<T> where T : ActItem, new()
    {
        public string ItemType { get; set; } = typeof(T).Name;

        protected override DatabaseAbstract GetDatabase() => new T().Database;
    }

    /// <summary>A record of Act!, with its Act! id and its place in the queue of changes.</summary>
    public abstract class ActItem : Item
    {
        /// <summary>The Act! id; empty until Act! has the record. Its column is ActId, as SQLite
        /// names are not case-sensitive and Id is the local id.</summary>
        [Indexed, Column("ActId")]
        public string id { get; set; }

        [JsonIgnore]
        public QueueTypes QueueType { get; set; }

        [Indexed, JsonIgnore]
        public QueueStatuses QueueStatus { get; set; }

        [JsonIgnore]
        public bool IsReported { get; set; }

        /// <summary>The queued change of this item, where it has one.</summary>
        [Ignore, JsonIgnore]
        public IActQueuedItem Queue { get; set; }

        [JsonIgnore]
        public bool IsPushable => QueueStatus == QueueStatuses.Queued && QueueType != QueueTypes.None;

        [JsonIgnore]
        public bool IsSendableToDeveloper => Queue?.ErrorMessage != null && !IsReported;

        internal DatabaseAbstract Database => GetDatabase();

        /// <summary>A record is new until Act! has it (it has an Act! id).</summary>
        public override bool IsNew() => string.IsNullOrEmpty(id);

        /// <summary>Takes the item out of the queue and drops its queued change.</summary>
        public async Task Dequeue()
        {
            QueueType = QueueTypes.None;
            QueueStatus = QueueStatuses.NotQueued;
            if (Queue is Item queued)
            {
                var delete = typeof(DatabaseAbstract).GetMethod(nameof(DatabaseAbstract.Delete)).MakeGenericMethod(queued.GetType());
                await (Task<int>)delete.Invoke(Database, [queued]);
            }
            Queue = null;
            if (IsStored) await UpdateAsync();
        }

        public async Task SetAsReported()
        {
            IsReported = true;
            if (IsStored) await UpdateAsync();
        }
    }

    /// <summary>An Act! record with its short (list) form.</summary>
    public abstract class ActItem<TShort> : ActItem, IShortable<TShort> where TShort : ShortItem
    {
        public abstract Task<TShort> ToShort();
    }

    /// <summary>The short form of an Act! record.</summary>
    public abstract class ShortActItem<T> : ShortItem where T : ActItem
    {
        public string ActId { get; set; }
        public string Name { get; set; }
    }

    /// <summary>What a sync is asked to do.</summary>
    public class SyncContext
    {
        public CancellationToken Token { get; set; }
    }

    /// <summary>Counts of a type's sync, shown on the sync screens.</summary>
    public class ActSyncStat : CommunityToolkit.Mvvm.ComponentModel.ObservableObject
    {
        private int queued;

        public ActSyncStat(string title)
        {
            Title = title;
        }

        public string Title { get; }
        public string Image { get; set; }

        public int Queued
        {
            get => queued;
            set => SetProperty(ref queued, value);
        }
    }

    public class ActSyncStat<T>(string title, ActQueuedItems<T> queue) : ActSyncStat(title) where T : ActItem, new()
    {
        public ActQueuedItems<T> Queue { get; } = queue;
    }

    /// <summary>A sync of T with the Act! Web API (ActSyncServiceProgressItemPullerMulti).</summary>
    public abstract class ActItemsSyncer<T> : ActSyncServiceProgressItem where T : ActItem { }
}
