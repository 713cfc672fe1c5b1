using Champ.Core;


using AlnoTro.MAUI7.Controls;

using System.Linq;

using Telerik.Maui.Controls;

namespace AlnoTro.MAUI7;
/// <summary>
/// Implementation of <see cref="IMasterViewModel{T, TShort}"/>.
/// </summary>
public abstract partial class BaseMasterViewModel<T, TShort> : ContentViewModel, IMasterViewModel, ISyncStatusGrid, IHeaderGrid where T : Item, IShortable<TShort> where TShort : ShortItem
{
    /// <summary>
    /// Rolls the current filters into a list of <see cref="SelectedFilters"/>
    /// </summary>
    /// <returns></returns>
    private async Task RestoreFilters()
    {
        var filters = await GetDefaultFilters().ConfigureAwait(true);

        SetFilterMap(filters);

        foreach (var filter in GetFilterMap())
        {
            SelectedFilters.Add(filter.Value);
        }

        OnPropertyChanged(aa.aop.졠젯());
    }

    #region
    /// <summary>
    /// Runs <see cref="Load"/> on the first call only
    /// </summary>
    /// <returns>A <see cref="Task"/></returns>
    private async Task EnsureLoaded()
    {
        // The flag is set before awaiting Load, so a second call made while Load is still running
        // returns at once instead of loading twice.
        if (!IsLoaded)
        {
            IsLoaded = true;

            await Load().ConfigureAwait(true);
        }
    }
    /// <summary>
    /// Replaces any filter on the same variable with <paramref name="filter"/> and kicks off filtered search
    /// </summary>
    /// <param name="filter">An <see cref="ItemFilter{T}"/></param>
    /// <returns>A <see cref="Task"/></returns>
    private async Task ApplyFilter(ItemFilter<T> filter)
    {
        // The old filter on this variable is removed first, so each variable keeps at most one
        // entry in the map and in SelectedFilters.
        if (GetFilterMap().TryGetValue(filter.Variable, out ItemFilter<T> existing))
        {
            await RemoveFilter(existing).ConfigureAwait(true);
        }

        GetFilterMap()[filter.Variable] = filter;
        SelectedFilters.Add(filter);

        await OnFilterChanged().ConfigureAwait(true);
    }
    /// <summary>
    /// Enforces page boundries and sets current page invoking refresh accordingly.
    /// </summary>
    /// <param name="page">Whole number in range of [0.. <see cref="GetLastPage"/>]</param>
    /// <returns>A <see cref="Task"/></returns>
    private async Task GoToPage(int page)
    {
        // Pages outside 0 to GetLastPage are ignored silently, with no refresh and no page-changed
        // event.
        if (page >= 0 && page <= LastPage)
        {
            CurrentPage = page;
            await Refresh().ConfigureAwait(true);
            OnPageChanged();
        }
    }
    /// <summary>
    /// Updates locally stored <see cref="__IsSelected"/> state accordingly.
    /// </summary>
    /// <param name="shorts"><see cref="ShortItem"/>s to Deselect</param>
    /// <returns></returns>
    private async Task Deselect(IEnumerable<TShort> shorts)
    {
        // The copy is edited and reassigned as a new collection, so bindings see one change rather
        // than one per removed item.
        List<TShort> remaining = SelectedItems.Select(a => a as TShort).ToList();
        var changed = false;
        foreach (var i in shorts.ToArray())
        {
            // The flag is cleared even on items missing from the lookup, so their local state
            // never stays selected.
            i.__IsSelected = false;

            if (SelectedMap().TryRemove(i.Id(), out TShort removed))
            {
                // Only items found in the lookup are removed from the list; if none were found,
                // SelectedItems is left untouched and no change event fires.
                remaining.Remove(removed);

                changed = true;
            }
        }

        if (changed)
        {
            SelectedItems = new(remaining);
            await OnSelectedItemsChanged().ConfigureAwait(true);
        }
    }
    /// <summary>
    /// Iterates all provided <see cref="ShortItem"/>s and queries <see cref="Master"/> for corresponding <see cref="Item"/>s
    /// </summary>
    /// <param name="filters"></param>
    /// <returns>An array of <typeparamref name="T"/></returns>
    private async Task<T[]> GetItems(IEnumerable<TShort> filters)
    {
        var items = new List<T>();

        foreach (var filter in filters.ToArray())
        {
            AsyncResult<T> result = await Master.Get(filter.Id()).ConfigureAwait(true);

            // Records whose lookup fails are skipped, so the result can be shorter than the input.
            if (result)
            {
                items.Add(result.Data);
            }
        }

        return items.ToArray();
    }
    /// <summary>
    /// <para>
    /// Removes old SEXHAUTIVE-Filter
    /// </para>
    /// <para>
    /// Sets new SEXHAUTIVE-Filter
    /// </para>
    /// </summary>
    /// <param name="text">Text to search for</param>
    /// <returns>A <see cref="Task"/></returns>
    private async Task SetExhaustiveSearch(string text)
    {
        // The old filters are reset and the map and list emptied before the exhaustive filter is
        // set, so it never runs alongside leftover filters.
        await ResetFilters().ConfigureAwait(true);
        SetFilterMap(new());
        SelectedFilters?.Clear();
        ExhaustiveSearchFilter<T> filter = new(Master, text);
        await SetFilter(filter).ConfigureAwait(true);
    }
    /// <summary>
    /// Sets new filters and kicks off filtered search
    /// </summary>
    /// <param name="filters">An array of <see cref="ItemFilter{T}"/></param>
    /// <returns>A <see cref="Task"/></returns>
    private async Task ApplyFilters(ItemFilter<T>[] filters)
    {
        // Search filters are excluded here; they go to the search bar below instead of the filter
        // map.
        foreach (ItemFilter<T> item in filters.Where(a => a is not SearchFilter<T>))
        {
            if (GetFilterMap().TryGetValue(item.Variable, out ItemFilter<T> existing))
            {
                await RemoveFilter(existing).ConfigureAwait(true);
            }

            GetFilterMap()[item.Variable] = item;
            SelectedFilters.Add(item);

            this.Log(aa.aop.족졍() + item.Variable + aa.aop.졄() + item.SelectedValueLabel);
        }

        ItemFilter<T>? search = filters.FirstOrDefault(a => a is SearchFilter<T>);
        if (search is not null)
        {
            if (search is SearchFilter<T> searchFilter)
            {
                // The search text is only pushed into the search bar here; the filtered search
                // itself starts once, at the end, after every filter is in place.
                SearchBar().SetText(searchFilter.Text);
                this.Log(aa.aop.족졑() + searchFilter.Text);
            }
        }

        await OnFilterChanged().ConfigureAwait(true);
    }
    /// <summary>
    /// Sets <see cref="ToolbarItems"/>
    /// </summary>
    /// <returns>A <see cref="Task"/></returns>
    private async Task InitializeToolbar()
    {
        if (!IsInitialized)
        {
            // As with EnsureLoaded, the flag is set before the await, so toolbar items are fetched
            // at most once even if calls overlap.
            IsInitialized = true;

            var items = await GetIntrinsicToolbarItems().ConfigureAwait(true);

            ToolbarItems = new(items);
        }
    }
    /// <summary>
    /// Sets <see cref="ContainsSavedFilters"/>
    /// </summary>
    /// <returns></returns>
    private async Task CheckSavedFilters()
    {
        var savedFilters = (await SavedFilters.INSTANCE.Value.AllFor<T>().ConfigureAwait(true));
        if (savedFilters)
        {
            ContainsSavedFilters = savedFilters.Data.Count > 0;
        }
        else
        {
            // A failed query is treated the same as having no saved filters.
            ContainsSavedFilters = false;
        }
    }
    #endregion
}
