/*
 * Filtered result holding two counts, AllCount and Total, both grouped and flat lists, and GetPage
 * to fetch one page by number.
 */
using System.Collections.Generic;

namespace AlnoTro.MAUI7
{
    public interface IItemFiltersResponse<T> where T : Item
    {
        int AllCount { get; }
        int Total { get; }
        List<ItemSorterGroup<T>> Grouped { get; }
        List<T> All { get; }
        List<T> GetPage(int page);
    }
}
