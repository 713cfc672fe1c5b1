/*
 * Describes a paged query over items of type T. WithDownstreamFilter returns the request, so calls
 * can be chained. GetSearchFilter returns a bool and passes the filter through an out parameter.
 */
using System.Collections.Generic;

namespace AlnoTro.MAUI7
{
    public interface IItemFiltersRequest<T> where T : Item
    {
        IItemFiltersRequest<T> WithDownstreamFilter(ItemFilter<T> filter);
        Dictionary<string, string> GetQueryFilters();
        IItemFiltersResponse<T> ToResponse(QueryResult<T> result);
        bool GetSearchFilter(out SearchFilter<T> filter);
        ItemSorter<T> Sorter { get; }
        int Skip();
        int PerPage { get; }
    }
}
