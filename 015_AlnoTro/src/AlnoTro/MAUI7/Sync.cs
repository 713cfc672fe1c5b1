// The app's sync with the Act! Web API (missing from the repository): progress items that pull a type
// page by page, the service that runs them and the view model the splash page shows.
using System.Collections.ObjectModel;
using Champ.Core;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace AlnoTro.MAUI7
{
    public class ViewModelBase : ObservableObject { }

    /// <summary>A menu entry that runs an action.</summary>
    public class ActionMenuItem : MenuItem
    {
        public ActionMenuItem(string text, string description, Func<Task> action)
        {
            Text = text;
            Description = description;
            Command = new AsyncRelayCommand(action);
        }

        public string Description { get; }
    }

    /// <summary>One part of a sync (a type pulled from an end point) and how far it is.</summary>
    public abstract class ActSyncServiceProgressItem : ObservableObject
    {
        private double total;
        private double done;
        private string errorMessage;
        private bool isFinished;

        public string Title { get; set; }
        public string EndPoint { get; set; }
        public string Filter { get; set; }
        public int PageSize { get; set; } = Items.PerPage;
        public int Threads { get; set; } = 1;

        public double Total { get => total; set { SetProperty(ref total, value); OnPropertyChanged(nameof(Progress)); } }
        public double Done { get => done; set { SetProperty(ref done, value); OnPropertyChanged(nameof(Progress)); } }
        public double Progress => Total <= 0 ? (IsFinished ? 1 : 0) : Math.Min(1, Done / Total);
        public string ErrorMessage { get => errorMessage; set => SetProperty(ref errorMessage, value); }
        public bool IsFinished { get => isFinished; set { SetProperty(ref isFinished, value); OnPropertyChanged(nameof(Progress)); } }

        public async Task<AsyncResult> Run()
        {
            IsFinished = false;
            ErrorMessage = null;
            Done = 0;
            await OnStarted();
            AsyncResult result;
            try
            {
                result = await Pull();
            }
            catch (Exception ex)
            {
                result = new AsyncResult(ex.Message);
            }
            finally
            {
                await OnFinished();
            }
            if (!result) ErrorMessage = result.ErrorMessage;
            IsFinished = true;
            return result;
        }

        protected virtual Task OnStarted() => Task.CompletedTask;

        protected virtual Task OnFinished() => Task.CompletedTask;

        protected abstract Task<AsyncResult> Pull();
    }

    /// <summary>Sends the queued changes of T, then pulls every T, page by page on as many threads as set, into the store of T.</summary>
    public class ActSyncServiceProgressItemPullerMulti<T> : ActItemsSyncer<T> where T : ActItem, new()
    {
        public ActSyncServiceProgressItemPullerMulti()
        {
            Title = typeof(T).Name;
        }

        protected ActItems<T> Master => ActItems<T>.Current;

        protected override async Task<AsyncResult> Pull()
        {
            var api = ActAPIRestService.Instance.Value;
            EndPoint ??= Master.EndPoint;
            await Master.PushQueues();
            var total = await api.GetTotal(this);
            if (!total) return total;
            Total = total.Data;
            var threads = Enumerable.Range(0, Math.Max(1, Threads)).Select(async thread =>
            {
                for (int pageIndex = 0; ; pageIndex++)
                {
                    var page = await api.GetPage<T>(this, thread, pageIndex);
                    if (!page) return (AsyncResult)page;
                    if (page.Data == null || page.Data.Length == 0) return new AsyncResult(true);
                    var stored = await Master.CreateOrUpdate(page.Data);
                    if (!stored) return stored;
                    lock (this) Done += page.Data.Length;
                    if (page.Data.Length < PageSize) return new AsyncResult(true);
                }
            }).ToArray();
            var results = await Task.WhenAll(threads);
            return results.FirstOrDefault(r => !r) ?? new AsyncResult(true);
        }
    }

    /// <summary>Runs the parts of a sync one after the other, into the stores it is given.</summary>
    public class ActSyncService(Contacts contacts, Groups groups, Opportunities opportunities, Notes notes, Activities activities, Companies companies, CreatableActivities creatableActivities,
        Products products, OpportunitiesProducts opportunitiesProducts, TaskTypes taskTypes)
    {
        public List<ActSyncServiceProgressItem> Items { get; } = [new MultiContactsSync(), new ActSyncServiceProgressItemPullerMulti<Group>(), new ActSyncServiceProgressItemPullerMulti<Opportunity>(),
            new ActSyncServiceProgressItemPullerMulti<Note>(), new ActSyncServiceProgressItemPullerMulti<Activity>()];

        public async Task<AsyncResult> Run(Action<ActSyncServiceProgressItem> onStarted = null)
        {
            AsyncResult failed = null;
            // The stores no part pulls send their queued changes first.
            await companies.PushQueues();
            await creatableActivities.PushQueues();
            await products.PushQueues();
            await opportunitiesProducts.PushQueues();
            await taskTypes.PushQueues();
            foreach (var item in Items)
            {
                onStarted?.Invoke(item);
                var result = await item.Run();
                failed ??= result ? null : result;
            }
            return failed ?? new AsyncResult(true);
        }
    }

    /// <summary>What the splash and sync screens show of a running sync.</summary>
    public partial class ActSyncServiceViewModel : ObservableObject
    {
        private readonly ActSyncService service;

        [ObservableProperty]
        private bool isSyncing;

        [ObservableProperty]
        private string currentMessage;

        [ObservableProperty]
        private double progress;

        public ActSyncServiceViewModel(ActSyncService service)
        {
            this.service = service;
            Items = new ObservableCollection<ActSyncServiceProgressItem>(service.Items);
            foreach (var item in Items)
                item.PropertyChanged += (s, e) => Progress = Items.Average(i => i.Progress);
            SyncCommand = new AsyncRelayCommand(Sync);
        }

        public ObservableCollection<ActSyncServiceProgressItem> Items { get; }

        public IAsyncRelayCommand SyncCommand { get; }

        public async Task<AsyncResult> Sync()
        {
            if (IsSyncing) return new AsyncResult("A sync is running.");
            IsSyncing = true;
            var result = await service.Run(item => CurrentMessage = item.Title);
            Progress = Items.Average(i => i.Progress);
            CurrentMessage = result ? null : result.ErrorMessage;
            IsSyncing = false;
            return result;
        }
    }
}

namespace AlnoTro.MAUI7.Views
{
    /// <summary>The splash page's sync: Sync now runs it and shows its progress; Continue opens the main page.</summary>
    public partial class SplashPageViewModel
    {
        public void Start(ActSyncServiceViewModel sync, Action openMainPage)
        {
            ActSyncServiceViewModel = sync;
            sync.PropertyChanged += (s, e) => (Progress, CurrentMessage) = (sync.Progress, sync.CurrentMessage);
            SyncNowCommand = new AsyncRelayCommand(SyncNow);
            ContinueCommand = new RelayCommand(openMainPage);
            IsSyncNowButtonVisible = IsContinueable = true;
        }

        private async Task SyncNow()
        {
            IsSyncNowButtonVisible = IsContinueable = false;
            IsSyncProgressVisible = IsProgressBarVisible = true;
            await ActSyncServiceViewModel.Sync();
            IsSyncNowButtonVisible = IsContinueable = true;
        }
    }
}
