/*
 * Reloads the current page of items for a master list and manages related saved filters and
 * background syncing. Refresh is guarded by IsLoading and a doorman semaphore. It fetches the
 * page, rebuilds CurrentItems keyed by Id, converts each item to its short form for ItemsSource,
 * then refreshes buckets, saved filters and sync statuses. RefreshData does that full refresh only
 * when Master reports one is required, and otherwise refreshes buckets alone. SaveFilter stores
 * the selected filters under a name the user enters. ToggleSyncing starts or stops a timer loop
 * tied to a cancellation token source.
 */
using System.Collections.Concurrent;
using Champ.Module.Do;
using AlnoTro.MAUI7.Controls;
using CommunityToolkit.Maui.Alerts;
using CommunityToolkit.Maui.Core;
using Microsoft.Maui.Controls;
using Telerik.Maui.Controls;
using Telerik.Maui.Controls.Compatibility;
using Microsoft.Maui.Graphics;

namespace AlnoTro.MAUI7;

public abstract partial class BaseMasterViewModel<T, TShort> : ContentViewModel, IMasterViewModel, ISyncStatusGrid, IHeaderGrid
    where T : Item, IShortable<TShort>
    where TShort : ShortItem
{
    public override async Task Refresh()
    {
        // IsLoading is checked and set before the first await, so a second call made during a
        // refresh returns at once.
        if (IsLoading)
        {
            this.Log("Refresh Ignored.");
            return;
        }
        IsLoading = true;

        this.Log("Refresh Starting.");

        await OnRefreshBefore();

        // This waits on the doorman only after IsLoading is set, so overlapping calls return early
        // and never queue here. Every exit path must release it, or the next refresh waits
        // forever.
        await _refreshDoorman.WaitAsync();

        try
        {
            await Loader.LoaderStart($"Loading {Master.Views.GetTitlePlural()}…");

            await DelayRefresh();

            var result = await GetItems(CurrentPage);

            // A false result means the fetch failed: the doorman is released and loading is
            // cleared as on success, but OnRefreshAfter, IsCreateEnabled and notifications are
            // skipped.
            if (!result)
            {
                this.Log($"Refresh Result: {result.ErrorMessage}");
                this.Log("Refresh Finished.");

                _refreshDoorman.Release();

                IsLoading = false;

                await Loader.LoaderFinish();
            
                return;
            }

            // A new dictionary replaces the old one, so items from a previous page do not remain;
            // TryAdd keeps the first item when two share an Id.
            CurrentItems = new ConcurrentDictionary<int, T>();

            foreach (var item in result.Data)
                CurrentItems.TryAdd(item.Id, item);

            IsLoadListEnabled = await Buckets.INSTANCE.Value.Contains<T>();

            var list = new List<TShort>();

            // Each conversion is awaited in turn, so the short items keep the order of
            // result.Data.
            foreach (var item in result.Data)
                list.Add(await item.ToShort());

            var items = list.ToArray();

            ItemsSource = new System.Collections.ObjectModel.ObservableCollection<object>(items);
            
            // ToDictionary throws on a duplicate Id, and that exception goes to the catch below.
            SetCurrentItems(items.ToDictionary(i => i.Id));

            SetPageItem();
            
            SetButtonEnablement();

            await Master.SetRefreshRequired(false);

            await RefreshBuckets();

            await RefreshSavedFilters();
            
            await SetSyncStatuses();
        }
        catch when (IsLoading)
        {
            _refreshDoorman.Release();

            IsLoading = false;

            await Loader.LoaderFinish();

            throw;
        }
        
        this.Log("Refresh Finished.");

        _refreshDoorman.Release();

        IsLoading = false;

        IsCreateEnabled = GetIsCreateEnabled();

        await OnRefreshAfter();
        
        await Loader.LoaderFinish();

        // Clearing _syncing after a finished refresh means the next ToggleSyncing call starts a
        // sync.
        _syncing = false;
        
        await SetNotifications();
    }
    
    public async Task RefreshData()
    {
        // Refresh sets this flag back to false once a refresh succeeds.
        if (await Master.IsRefreshRequired())
            await Refresh();
        else
        {
            await RefreshBuckets();
        }
    }
    
    public async Task SetIsLoadListEnabled()
    {
         IsLoadListEnabled = await Buckets.INSTANCE.Value.Contains<T>();
    }
    
    public async Task SaveFilter()
    {
        var input = new Champ.Module.Do.Input
        {
            Title = "Name Your Saved Filter",
            Fields = new List<InputField>
            {
                new TextField("Name", "Please supply a new filter name.")
            }
        };

        var result = await input.DisplayInputForm();
    
        // The result is false when the form was not confirmed, and then nothing is saved.
        if ((bool)result)
        {
            var data = result.Data;
                
            var savedFilter = new SavedFilter
            {
                Type = typeof(T).FullName,
                Name = data.Get("Name"), 
                Filters = SelectedFilters.Select(f => f.Get()).ToList(), 
                Sorters = [] 
            };
            
            var saveResult = await SavedFilters.INSTANCE.Value.Create(savedFilter);
            
            if ((bool)saveResult)
            {
                await Toast.Make($"Filter '{savedFilter.Name}' saved.",
                    CommunityToolkit.Maui.Core.ToastDuration.Short).Show();
            }
            else
                await Microsoft.Maui.Controls.Application.Current.MainPage.DisplayAlert("Save Failed","We were unable to save your filter. The reason we got was: "+saveResult.ErrorMessage,"Okay");

            // Saved filters are reloaded whether the save succeeded or failed.
            await RefreshSavedFilters();
        }
    }

    public async Task ToggleSyncing(string title)
    {
        var cts = _syncingToken;
        
        if (!_syncing)
        {
            _syncing = true;
            
            cts = _syncingToken;
            
            this.Log($"Starting Sync for {title}.");
            
            // The loop is not awaited and runs until this token is cancelled.
            _ = TimerLoop(cts.Token);
        }
        else
        {
            this.Log($"Halting Sync for {title}.");

            await Task.Delay(250);
            
            cts.Cancel();

            // A new source replaces the cancelled one so that the next start gets a live token.
            _syncingToken = new CancellationTokenSource();

            _syncing = false;
        }
    }
}
