/*
 * Keeps pending changes to items of a master collection and hands them to three sub-queues
 * (create, update, delete), which are built around this object. Pushing an item routes it to the
 * sub-queue matching its QueueType. Counting goes through the pushable query, and the count is
 * copied into the shared sync stat. Notifications and issue reports work per item.
 */
using System.Diagnostics;
using Champ.Core;
using Norreren.ContactManager.ObjectModel;

namespace AlnoTro.MAUI7;

/// <summary> Represents a collection of queued items.
/// </summary>
public class ActQueuedItems<T> : ActItemsCategory<T>
   where T : ActItem, new()
{
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly ActSyncStat _stats;
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool _isBackgroundServiceEnabled;
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly ActItems<T> _master;
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly ActQueuedItemsToCreate<T> _creates;
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly ActQueuedItemsToDelete<T> _deletes;
   [DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly ActQueuedItemsToUpdate<T> _updates;

   /// <summary>
   /// Order matters: the stat's image comes from GetIcon, which reads Master, so _master must be
   /// set before _stats is built.
   /// </summary>
   public ActQueuedItems(ActItems<T> master) : base(master, string.Empty)
   {
      _master = master;
      _creates = new ActQueuedItemsToCreate<T>(this);
      _deletes = new ActQueuedItemsToDelete<T>(this);
      _updates = new ActQueuedItemsToUpdate<T>(this);
      _stats = new ActSyncStat<T>(Views.GetTitlePlural(), this) { Image = GetIcon() };
   }

   public ActSyncStat Stats => _stats;

   /// <summary> Determines if logging is enabled.
   /// </summary>
   public async Task<bool> IsLoggingEnabled()
   {
      Preferences pref = await Settings.Instance.Value.Preferences();
      return pref.IsDeveloperModeEnabled;
   }

   public bool IsBackgroundServiceEnabled
   {
      get => _isBackgroundServiceEnabled;
      set => _isBackgroundServiceEnabled = value;
   }

   public ActItems<T> Master => _master;

   public ActQueuedItemsToCreate<T> Creates => _creates;

   public ActQueuedItemsToDelete<T> Deletes => _deletes;

   public ActQueuedItemsToUpdate<T> Updates => _updates;

   /// <summary>
   /// Returns creates first, then updates, then deletes.
   /// </summary>
   public ActQueuedItemsCategory<T>[] GetQueues() =>  [Creates, Updates, Deletes];

   /// <summary> Name of icon to view in UI.
   /// </summary>
   public override string GetIcon() => Master.GetIcon();

   /// <summary> Returns the queued items that can be pushed.
   /// </summary>
   public async Task<AsyncResult<List<T>>> AllPushable()
   {
      // Only items matched by this named query count as pushable, so this may return fewer than
      // All().
      return await Query("spQueuedNoDataLossAndNoConflicts");
   }

   /// <summary>
   /// Stats.Queued falls back to 0 when the count result is falsy; otherwise it gets the counted
   /// number.
   /// </summary>
   internal async Task UpdateQueuedCount()
   {
      AsyncResult<int> count = await Count();
      if (!count)
         Stats.Queued = 0;
      else
         Stats.Queued = count.Data;
   }

   /// <summary>
   /// Loads the whole pushable list just to count it. When that load fails, it returns a result
   /// wrapping 0.
   /// </summary>
   public async Task<AsyncResult<int>> Count()
   {
      AsyncResult<List<T>> all = await AllPushable();
      if (all)
         return new AsyncResult<int>(all.Data.Count);
      return new AsyncResult<int>(0);
   }

   /// <summary>
   /// The format has two placeholders, which are filled in elsewhere.
   /// </summary>
   protected override string GetFilterQuery() => "spQueued_{0}_{1}";

   /// <summary>
   /// Uses All() rather than AllPushable, so each queued item gets one notification. A failed load
   /// yields an empty list.
   /// </summary>
   public async override Task<List<INotification>> GetNotifications()
   {
      List<INotification> notes = [];
      AsyncResult<List<T>> push = await All();
      if (push)
         foreach (T item in push.Data)
            notes.Add(new ActQueuedItemNotification<T>(this, item));
      return notes;
   }

   /// <summary> Handles a record based on its queue type.
   /// </summary>
   public async Task<AsyncResult> Push(T item)
   {
      // A queue type with no matching case returns a result carrying its name and a message.
      QueueTypes queue = item.QueueType;
      return queue switch
      {
         QueueTypes.Update => await Updates.Push(item),
         QueueTypes.Delete => await Deletes.Push(item),
         QueueTypes.Create => await Creates.Push(item),
         _ => new AsyncResult(item.QueueType.ToName() + ": No queue for this object exists"),
      };
   }

   /// <summary>
   /// The item is marked as reported whatever the report returned, and that report result is passed
   /// back unchanged.
   /// </summary>
   public async Task<AsyncResult> ReportIssue(T item)
   {
      AsyncResult<ActRequestIssueInfo> report = await SupportRestService.Instance().Value.Report<T>(item);
      await item.SetAsReported();
      return report;
   }
}
