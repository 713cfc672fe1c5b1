/*
 * Runs delayed search, keeps the selection and picks a filter from an action sheet for a master
 * list view model. Selection lives in two places: the keyed map from SelectedMap() decides
 * membership, and SelectedItems is the collection the view shows. Every selecting method adds to
 * the map first and touches SelectedItems only when that add succeeds. The bulk methods rebuild
 * SelectedItems once rather than adding item by item, then call OnSelectedItemsChanged.
 */
using System.Collections.ObjectModel;
using Champ.Core;
using AlnoTro.MAUI7.Controls;
using Microsoft.Maui.Controls;

#pragma warning disable CA1416

namespace AlnoTro.MAUI7;

public abstract partial class BaseMasterViewModel<T, TShort> : 
    ContentViewModel,
    IMasterViewModel,
    ISyncStatusGrid,
    IHeaderGrid
where T : Item, IShortable<TShort>
where TShort : ShortItem
{
    protected async Task SearchDelayed(string text)
    {
        SearchBar().SetText(text);
        CancelSearch();
        // The local reference matters: the next call replaces _searchTokenSource, so checking the
        // field after the delay would test the newer, uncancelled source.
        CancellationTokenSource token_source = _searchTokenSource = new CancellationTokenSource();
        await Task.Delay(1500);
        // A newer norreren cancelled this token during the pause, so only the last search within
        // 1.5 seconds of typing runs.
        if (token_source.IsCancellationRequested)
            return;
        // Filters are applied before OnSearch and Refresh, so the refreshed list reflects both.
        await ApplyFilters();
        await OnSearch(text);
        await Refresh();
    }

    protected async Task SetItemSelected(int id, bool isSelected)
    {
        // Ids not found in CurrentItems are ignored.
        if (!CurrentItems.TryGetValue(id, out T item))
            return;
        TShort short_item = await item.ToShort();
        if (isSelected)
        {
            if (!SelectedMap().ContainsKey(item.Id))
            {
                SelectedMap().TryAdd(item.Id, short_item);
                // The map records every selection, but the shown collection stops growing at 500.
                // For example, the 501st item is in SelectedMap but not in SelectedItems, and the
                // removal below is then a harmless no-op.
                if (SelectedItems.Count < 500)
                    SelectedItems.Add(short_item);
            }
        }
        else
        {
            if (SelectedMap().TryGetValue(item.Id, out TShort existing))
            {
                // The instance found by TryGetValue is the one removed from SelectedItems, so both
                // stores drop the same object.
                SelectedMap().TryRemove(item.Id, out existing);
                SelectedItems.Remove(existing);
            }
        }
    }

    protected async Task SelectItem(T item, bool isSelected = false)
    {
        PrepareSelection(item);
        TShort short_item = await item.ToShort();
        // A failed TryAdd means the id is already selected, so nothing changes and no change event
        // is raised.
        if (SelectedMap().TryAdd(item.Id, short_item))
        {
            SelectedItems.Add(short_item);
            if (isSelected)
            {
                // Only the displayed row's flag is set; an item not in DisplayedMap is logged
                // instead.
                if (DisplayedMap().TryGetValue(item.Id, out TShort shown))
                    shown.__IsSelected = true;
                else
                    this.Log($"{aa.aop.족젘()}{item.Id}{aa.aop.족졧()}");
            }
            await OnSelectedItemsChanged();
        }
    }

    protected async Task SelectItems(IEnumerable<T> items)
    {
        // Each existing entry is cast to TShort; an element of another type would throw
        // InvalidCastException.
        List<TShort> list = SelectedItems.Select(x => (TShort)x).ToList();
        bool anyAdded = false;
        foreach (T x in items.ToArray())
        {
            TShort shortItem = await x.ToShort();
            if (SelectedMap().TryAdd(x.Id, shortItem))
            {
                list.Add(shortItem);
                anyAdded = true;
            }
        }
        if (anyAdded)
        {
            // The whole collection is replaced once, and the change event fires only if at least
            // one item was new.
            SelectedItems = new ObservableCollection<object>(list);
            await OnSelectedItemsChanged();
        }
    }

    protected async Task SelectShortItems(IEnumerable<TShort> items)
    {
        List<TShort> list = SelectedItems.Select(x => (TShort)x).ToList();
        bool anyAdded = false;
        foreach (TShort x in items.ToArray())
        {
            if (SelectedMap().TryAdd(x.Id(), x))
            {
                // Unlike SelectItems, this also marks each newly added item as selected.
                x.__IsSelected = true;
                list.Add(x);
                anyAdded = true;
            }
        }
        if (anyAdded)
        {
            SelectedItems = new ObservableCollection<object>(list);
            await OnSelectedItemsChanged();
        }
    }

    protected async Task<AsyncResult<ItemFilter<T>>> PickFilter()
    {
        Dictionary<string, ItemFilter<T>> map = new Dictionary<string, ItemFilter<T>>();
        ItemFilter<T>[] available_filters = AvailableFilters;
        for (int i = 0; i < available_filters.Length; i++)
        {
            ItemFilter<T> value = available_filters[i];
            // Labels must be unique: a repeated label is logged and skipped, so the first filter
            // with that label wins.
            if (map.ContainsKey(value.Label))
            {
                this.Log(aa.aop.족젆() + value.Label);
                continue;
            }
            // A saved filter with the same Variable replaces the default and is keyed by its own
            // label.
            if (SavedFilterMap().TryGetValue(value.Variable, out var savedFilter))
            {
                map[savedFilter.Label] = savedFilter;
            }
            else
            {
                map[value.Label] = value;
            }
        }
        List<string> list = map.Select(x => x.Key).ToList();
        // A reset entry is appended after all filter labels.
        list.Add(aa.aop.젡젟());
        string choice = await Application.Current.MainPage.DisplayActionSheet(aa.aop.족쟶(), aa.aop.졏졞(), null, list.ToArray());
        if (choice.IsEmpty())
        {
            return new AsyncResult<ItemFilter<T>>(aa.aop.족졇());
        }
        // Reset restores the default filters, clears them, empties the search and returns an
        // empty-string result.
        if (choice == aa.aop.젡젟())
        {
            await SetFilters(await Master.Views.GetDefaultFilters(FiltersKey()));
            await ClearFilters();
            if (!CurrentSearch.IsEmpty())
            {
                CurrentSearch = string.Empty;
            }
            return new AsyncResult<ItemFilter<T>>(string.Empty);
        }
        if (!map.TryGetValue(choice, out var filter))
        {
            return new AsyncResult<ItemFilter<T>>(aa.aop.족졂() + choice);
        }
        return new AsyncResult<ItemFilter<T>>(filter);
    }

    protected async Task LoadInitialSelection()
    {
        if (_initialSelectionLoaded)
            return;
        // The flag is set before any await, so repeated calls do nothing even if loading returns
        // no items.
        _initialSelectionLoaded = true;
        this.LogVerbose(aa.aop.족졤());
        List<T> list = await GetSelectedInitialItems();
        if (list != null && list.Count > 0)
        {
            this.LogVerbose(aa.aop.족쟻());
            await SelectItems(list);
        }
    }
}
