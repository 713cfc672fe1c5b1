// The rest of BaseMasterViewModel (missing from the repository): the state and helpers its pieces
// use — the page of items shown, paging, filters and search, selection and sync status.
using System.Collections.Concurrent;
using System.Collections.ObjectModel;
using System.Windows.Input;
using AlnoTro.MAUI7.Controls;
using Champ.Core;
using CommunityToolkit.Mvvm.Input;
using ToolbarItem = Telerik.Maui.Controls.ToolbarItem;

namespace AlnoTro.MAUI7;

/// <summary>The search bar of a list page: the text typed in it.</summary>
public class SearchBarModel
{
    public string Text { get; private set; }

    public void SetText(string text) => Text = text;
}

public abstract partial class BaseMasterViewModel<T, TShort>
{
    private readonly SemaphoreSlim _refreshDoorman = new(1, 1);
    private readonly ConcurrentDictionary<int, TShort> _selected = new();
    private readonly ConcurrentDictionary<int, TShort> _displayed = new();
    private readonly SearchBarModel _searchBar = new();
    private Dictionary<string, ItemFilter<T>> _filterMap = new();
    private Dictionary<string, ItemFilter<T>> _savedFilterMap = new();
    private CancellationTokenSource _searchTokenSource;
    private CancellationTokenSource _syncingToken = new();
    private bool _syncing;
    private bool _initialSelectionLoaded;
    private int _numberOfRecords;
    private ObservableCollection<object> _itemsSource = new();
    private ObservableCollection<object> _selectedItems = new();
    private ObservableCollection<ToolbarItem> _toolbarItems = new();
    private string _currentSearch;
    private bool _isSyncInProgress;
    private bool _isSyncRequiredButtonVisible;

    /// <summary>The model behind the page.</summary>
    protected BaseMasterPageModel<T, TShort> Current => pageModel;

    public IItems<T> Master => pageModel.Master;

    public LoaderViewModel Loader { get; } = new();

    public ConcurrentDictionary<int, T> CurrentItems { get; private set; } = new();

    #region Paging
    /// <summary>Items on one page.</summary>
    protected virtual int PageSize => Items.PerPage;

    public int NumberOfRecords
    {
        get => _numberOfRecords;
        private set => SetProperty(ref _numberOfRecords, value);
    }

    public bool AnyRecords => NumberOfRecords > 0;
    public int NumberOfPages => (NumberOfRecords + PageSize - 1) / PageSize;
    public int LastPage => Math.Max(0, NumberOfPages - 1);
    public bool IsFirstPage => CurrentPage <= 0;
    public bool IsLastPage => CurrentPage >= LastPage;
    public string CurrentPageDisplay => $"{CurrentPage + 1} / {Math.Max(1, NumberOfPages)}";
    public string TotalItemsText => $"{NumberOfRecords} {Master.Views.GetTitlePlural()}";
    public ICommand PreviousPageCommand => new AsyncRelayCommand(() => Pager(CurrentPage - 1));
    public ICommand NextPageCommand => new AsyncRelayCommand(() => Pager(CurrentPage + 1));

    public Task Pager(int page) => GoToPage(page);

    protected virtual void OnPageChanged() => SetPageItem();

    /// <summary>The request for a page of the list: the filters, the search and the page.</summary>
    protected virtual IItemFiltersRequest<T> GetRequest(int page)
    {
        var request = new ItemFiltersRequest<T>(page, PageSize, search: CurrentSearch);
        foreach (var filter in GetFilterMap().Values)
            request.WithDownstreamFilter(filter);
        return request;
    }

    /// <summary>The items of the page, counting the items of all pages.</summary>
    protected async Task<AsyncResult<List<T>>> GetItems(int page)
    {
        var response = await Master.GetPage(GetRequest(page));
        if (!response) return new AsyncResult<List<T>>(response.ErrorMessage);
        NumberOfRecords = response.Data.AllCount;
        return new AsyncResult<List<T>>(response.Data.GetPage(page));
    }

    protected void SetPageItem()
    {
        OnPropertyChanged(nameof(AnyRecords));
        OnPropertyChanged(nameof(NumberOfRecords));
        OnPropertyChanged(nameof(NumberOfPages));
        OnPropertyChanged(nameof(LastPage));
        OnPropertyChanged(nameof(CurrentPage));
        OnPropertyChanged(nameof(CanGotoFirstPage));
        OnPropertyChanged(nameof(CanGotoLastPage));
        OnPropertyChanged(nameof(CurrentPageDisplay));
        OnPropertyChanged(nameof(TotalItemsText));
        OnPropertyChanged(nameof(CurrentPageData));
    }

    protected void SetButtonEnablement()
    {
        OnPropertyChanged(nameof(IsFirstPage));
        OnPropertyChanged(nameof(IsLastPage));
        OnPropertyChanged(nameof(IsMultiDeleteButtonEnabled));
    }

    protected virtual async Task DelayRefresh() => await Task.Yield();
    #endregion

    #region Items
    public ObservableCollection<object> ItemsSource
    {
        get => _itemsSource;
        set => SetProperty(ref _itemsSource, value);
    }

    protected void SetCurrentItems(Dictionary<int, TShort> items)
    {
        _displayed.Clear();
        foreach (var (id, item) in items)
        {
            item.__IsSelected = _selected.ContainsKey(id);
            _displayed[id] = item;
        }
    }

    protected ConcurrentDictionary<int, TShort> DisplayedMap() => _displayed;

    protected virtual Task OnRefreshBefore() => Task.CompletedTask;
    protected virtual Task OnRefreshAfter() => Task.CompletedTask;

    public bool IsCreateEnabled { get; protected set; }
    protected virtual bool GetIsCreateEnabled() => Master.Views.IsCreateEnabled;

    public bool IsLoadListEnabled { get; protected set; }
    public bool IsLoaded { get; protected set; }
    public bool IsInitialized { get; protected set; }

    protected virtual async Task Load()
    {
        await RestoreFilters();
        await InitializeToolbar();
        await CheckSavedFilters();
        await Refresh();
    }

    public override async Task OnAppearing()
    {
        if (IsLoaded) await RefreshData();
        else await EnsureLoaded();
    }

    public override Task OnDisappearing() => JustNowStop();

    protected Task RefreshBuckets() => SetIsLoadListEnabled();

    protected Task RefreshSavedFilters() => CheckSavedFilters();

    protected virtual Task<IEnumerable<ToolbarItem>> GetIntrinsicToolbarItems() => Task.FromResult(Enumerable.Empty<ToolbarItem>());

    public ObservableCollection<ToolbarItem> ToolbarItems
    {
        get => _toolbarItems;
        set => SetProperty(ref _toolbarItems, value);
    }

    public int NotificationCount { get; private set; }

    protected async Task SetNotifications()
    {
        // Only Act! items have notifications (their queued changes that failed).
        if (Master is not IActItems || Master.GetType().GetMethod("GetNotifications", Type.EmptyTypes) is not { } getter) return;
        var notifications = await (Task<List<INotification>>)getter.Invoke(Master, null)!;
        NotificationCount = notifications.Count;
        OnPropertyChanged(nameof(NotificationCount));
    }
    #endregion

    #region Filters and search
    public ObservableCollection<ItemFilter> SelectedFilters { get; } = new();
    public bool ContainsSelectedFilters => SelectedFilters.Count > 0;
    public bool ContainsSavedFilters { get; protected set; }
    public ICommand ClearSelectedFiltersCommand => new AsyncRelayCommand(ClearFilters);
    public ICommand RemoveFilterCommand => new AsyncRelayCommand<ItemFilter>(async f =>
    {
        if (f is ItemFilter<T> filter) await RemoveFilter(filter);
        await OnFilterChanged();
    });

    /// <summary>The filters that can be picked.</summary>
    protected virtual ItemFilter<T>[] AvailableFilters => [];

    public string SearchBarPlaceholder => "Search " + Master.Views.GetTitlePlural();

    public string CurrentSearch
    {
        get => _currentSearch;
        set => SetProperty(ref _currentSearch, value);
    }

    protected SearchBarModel SearchBar() => _searchBar;

    protected void CancelSearch() => _searchTokenSource?.Cancel();

    /// <summary>Takes the search bar's text as the search of the list, from the first page.</summary>
    protected Task ApplyFilters()
    {
        CurrentSearch = SearchBar().Text;
        CurrentPage = 0;
        return Task.CompletedTask;
    }

    protected virtual Task OnSearch(string text) => Task.CompletedTask;

    public Task WithExhaustiveSearch(string search) => SetExhaustiveSearch(search);

    protected virtual string FiltersKey() => typeof(T).FullName;

    protected Dictionary<string, ItemFilter<T>> GetFilterMap() => _filterMap;

    protected void SetFilterMap(Dictionary<string, ItemFilter<T>> map) => _filterMap = map ?? new();

    protected Dictionary<string, ItemFilter<T>> SavedFilterMap() => _savedFilterMap;

    protected async Task<Dictionary<string, ItemFilter<T>>> GetDefaultFilters() =>
        (await Master.Views.GetDefaultFilters(FiltersKey())).GroupBy(f => f.Variable).ToDictionary(g => g.Key, g => g.Last());

    protected Task SetFilters(ItemFilter<T>[] filters) => ApplyFilters(filters);

    protected Task SetFilter(ItemFilter<T> filter) => ApplyFilter(filter);

    protected Task RemoveFilter(ItemFilter<T> filter)
    {
        GetFilterMap().Remove(filter.Variable);
        SelectedFilters.Remove(filter);
        OnPropertyChanged(nameof(ContainsSelectedFilters));
        return Task.CompletedTask;
    }

    protected Task ResetFilters()
    {
        GetFilterMap().Clear();
        SelectedFilters.Clear();
        CurrentSearch = null;
        SearchBar().SetText(null);
        return Task.CompletedTask;
    }

    protected async Task ClearFilters()
    {
        await ResetFilters();
        await OnFilterChanged();
    }

    /// <summary>Shows the list filtered anew, from its first page.</summary>
    protected virtual async Task OnFilterChanged()
    {
        OnPropertyChanged(nameof(ContainsSelectedFilters));
        CurrentPage = 0;
        await Refresh();
    }
    #endregion

    #region Selection
    public ObservableCollection<object> SelectedItems
    {
        get => _selectedItems;
        set => SetProperty(ref _selectedItems, value);
    }

    public int SelectedItemsTotal => _selected.Count;
    public bool IsMultiSelectEnabled { get; set; }
    public virtual bool IsMultiSelectAvailable => false;
    public bool IsMultiDeleteButtonEnabled => SelectedItemsTotal > 0;
    public bool IsMultiSelectButtonVisible { get; set; }
    public bool IsMultiSelectMenuVisible { get; set; }
    public string LocalizationPath { get; set; }

    protected ConcurrentDictionary<int, TShort> SelectedMap() => _selected;

    protected virtual void PrepareSelection(T item) { }

    protected virtual Task OnSelectedItemsChanged()
    {
        OnPropertyChanged(nameof(SelectedItemsTotal));
        OnPropertyChanged(nameof(IsMultiDeleteButtonEnabled));
        return Task.CompletedTask;
    }

    /// <summary>The items selected when the page opens.</summary>
    protected virtual Task<List<T>> GetSelectedInitialItems() => Task.FromResult(new List<T>());

    protected virtual async Task<AsyncResult> LoadList()
    {
        await LoadInitialSelection();
        return new AsyncResult(true);
    }
    #endregion

    #region Sync status
    public string LastSync => Current.JustNowIn().Id ?? Current.JustNowIn().Msg;
    public string LastSyncTooltip => "In: " + LastSync + ", out: " + (Current.JustNowOut().Id ?? Current.JustNowOut().Msg);
    public string LslSyncOrDash => Current.LastIn == null ? "-" : LastSync;

    protected Task SetLastSyncMetadata()
    {
        OnPropertyChanged(nameof(LastSync));
        OnPropertyChanged(nameof(LastSyncTooltip));
        OnPropertyChanged(nameof(LslSyncOrDash));
        return Task.CompletedTask;
    }

    public string SyncText => IsSyncInProgress ? "Syncing…" : "Last sync " + LastSync;
    public bool IsSyncInProgress { get => _isSyncInProgress; private set => SetProperty(ref _isSyncInProgress, value); }
    public double SyncProgressPercent { get; private set; }
    public bool IsSyncRequiredButtonVisible { get => _isSyncRequiredButtonVisible; private set => SetProperty(ref _isSyncRequiredButtonVisible, value); }
    public ICommand SyncCommand => new AsyncRelayCommand(() => ToggleSyncing(Title));

    protected async Task SetSyncStatuses()
    {
        if (Master is not IActItems items) return;
        IsSyncInProgress = items.IsSyncInProgress;
        IsSyncRequiredButtonVisible = !items.IsSyncInProgress && await items.IsSyncRequired();
        OnPropertyChanged(nameof(SyncText));
    }

    /// <summary>Shows the sync status each second until cancelled.</summary>
    private async Task TimerLoop(CancellationToken token)
    {
        while (!token.IsCancellationRequested)
        {
            await SetSyncStatuses();
            try { await Task.Delay(1000, token); }
            catch (TaskCanceledException) { return; }
        }
    }
    #endregion

    #region Page
    public override string Title => Master.Views.GetTitlePlural();
    public virtual ControlTemplate HeaderGridControlTemplate => null;
    public virtual DataTemplate SelectedItemsDataTemplate => null;
    public virtual double MainColumnsSpacing => 0;
    public virtual ColumnDefinitionCollection MainColumns => new(new ColumnDefinition(GridLength.Star));
    public virtual string ContinueButtonText => null;
    public virtual bool IsContinueButtonVisible => false;
    public virtual bool IsContinueButtonEnabled => false;
    public virtual ICommand ContinueButtonCommand => null;
    #endregion
}
