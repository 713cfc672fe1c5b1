/*
 * Shows one queued item that failed to sync as a notification, with menu actions for recovering
 * from the failure. The constructor builds the text from the item's name and the queue's error
 * message, then adds Retry only for pushable items, Clear for every item, and Report only for
 * items that can be sent to the developer. Each action sets IsWorking around its async work so
 * bound UI can show a busy state. Clear and a successful Retry invoke the OnCleared callback,
 * which the owner must assign to drop the notification; when it is null nothing follows.
 */
using CommunityToolkit.Maui.Views;

namespace AlnoTro.MAUI7
{
    public class ActQueuedItemNotification<T> : ViewModelBase, INotification 
        where T : ActItem, new()
    {
        #region Declarations

        private const string UNABLE_TO_SYNC_TEXT = "Unable to Sync";
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly ActQueuedItems<T> _queue;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly T _item;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly string _text;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly System.DateTime _date;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly System.Collections.ObjectModel.ObservableCollection
            <MenuItem> _menu;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly ActionMenuItem _reporter;
        private bool _isWorking;
        [System.Diagnostics.DebuggerBrowsable(
          System.Diagnostics.DebuggerBrowsableState.Never)]
        private System.Func<System.Threading.Tasks.Task> _onCleared;

        #endregion //Declarations

        #region Constructors

        public ActQueuedItemNotification(ActQueuedItems<T> queue, T item)
        {
            _queue = queue;
            _item = item;

            // The name, or an empty string, starts the text; any queue error is appended after a
            // CRLF so it shows on its own line.
            _text = _item.GetName().OrDefault(string.Empty);
            _menu = [];

            // Without queue data the text is just the name and _date keeps its default DateTime
            // value.
            if (item.Queue != null)
            {
                _text += "\r\n" + item.Queue.ErrorMessage;
                _date = item.Queue.ErrorAt;
            }

            if (item.IsPushable)
            {
                Menu.Add(new ActionMenuItem(
                  "Retry",
                  "Retry synchronizing this item.  This will force a network call.",
                  RetryAsync));
            }

            Menu.Add(new ActionMenuItem(
              "Clear",
              "Clear this notification and start over with the item.",
              ClearAsync));

            if (item.IsSendableToDeveloper)
            {
                // Kept in a field so ReportAsync can remove this exact entry after a successful
                // report; it stays null when reporting is not offered.
                _reporter = new ActionMenuItem(
                  "Report",
                  "Report this issue to the developer.",
                  ReportAsync);
                Menu.Add(Reporter);
            }
        }

        #endregion //Constructors

        #region Properties

        private ActQueuedItems<T> Queue => _queue;
        private T Item => _item;
        public string Category => UNABLE_TO_SYNC_TEXT;
        public string Text => _text;
        public System.DateTime Date => _date;
        public System.Collections.ObjectModel.ObservableCollection<MenuItem>
            Menu => _menu;
        private ActionMenuItem Reporter => _reporter;
        public bool IsWorking
        {
            get => _isWorking;
            set
            {
                _isWorking = value;
                // Raised on every set, even when the value is unchanged, so bound busy indicators
                // refresh.
                OnPropertyChanged(nameof(IsWorking));
            }
        }
        public System.Func<System.Threading.Tasks.Task> OnCleared
        {
            get => _onCleared;
            set => _onCleared = value;
        }

        #endregion //Properties

        #region Methods
        private async System.Threading.Tasks.Task ClearAsync()
        {
            IsWorking = true;
            // The item leaves the queue first; only items the IsNew check flags are then also
            // deleted through Queue.Master.
            await Item.Dequeue();

            if (Item.IsNew())
            {
                await Queue.Master.Delete(Item);
            }
            // Reset before the callback runs, so the owner sees an idle notification when
            // OnCleared fires.
            IsWorking = false;

            if (OnCleared != null)
            {
                await OnCleared();
            }
        }
        private async System.Threading.Tasks.Task ReportAsync()
        {
            IsWorking = true;
            var issue = await Queue.ReportIssue(Item);
            IsWorking = false;

            if (issue)
            {
                await CommunityToolkit.Maui.Alerts.Toast.Make("Reported successfully").Show();

                // The null check covers items that never got a Report entry, and Contains avoids
                // removing an entry that is already gone.
                if (Reporter != null && Menu.Contains(Reporter))
                {
                    Menu.Remove(Reporter);
                }
            }
            else
            {
                await CommunityToolkit.Maui.Alerts.Toast.Make(issue.ErrorMessage).Show();
            }
        }
        private async System.Threading.Tasks.Task RetryAsync()
        {
            IsWorking = true;
            // Connectivity is tested before pushing, so an unreachable server gets its own message
            // and Push is never attempted.
            var test = await ActAPIRestService.Instance.Value.CanConnect();
            if (!test)
            {
                await CommunityToolkit.Maui.Alerts.Toast.Make("The push has failed because your device is not communicating with the server. " + test.ErrorMessage).Show();
                IsWorking = false;
                return;
            }

            var push = await Queue.Push(Item);

            // Cleared before either toast or callback, so the busy state ends whether or not the
            // push succeeded.
            IsWorking = false;

            if (!push)
            {
                await CommunityToolkit.Maui.Alerts.Toast.Make(push.ErrorMessage).Show();
            }
            else
            {
                // Only a successful push fires OnCleared; a failed one leaves the notification in
                // place to retry again.
                if (OnCleared != null)
                {
                    await OnCleared();
                }
            }
        }

        #endregion //Methods
    }
}
