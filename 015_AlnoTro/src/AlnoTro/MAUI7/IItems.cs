/*
 * Contract for a local item store. The non-generic part covers counting, refresh flags, search
 * columns and an icon. IItems<T> adds typed create, read, update and delete, queries, paging,
 * phrases and inserts for Item types.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Champ.Core;
using Champ.Module.Search;

namespace AlnoTro.MAUI7
{
    public interface IItems
    {
        Task<int> GetCount();
        Task<bool> IsRefreshRequired();
        Task SetRefreshRequired(bool isRequired);
        string[] SearchColumns();
        string GetIcon();
        void Invalidate();
    }

    public interface IItems<T> : IItems where T : Item
    {
        IItemViews<T> Views { get; }
        Task<AsyncResult<List<T>>> All();
        Task<AsyncResult<List<T>>> Query(string query);
        /// <summary>
        /// Get looks items up by int id, whereas IActItems&lt;T&gt;.GetByActId takes a string, so
        /// the two keys are different values.
        /// </summary>
        Task<AsyncResult<T>> Get(int id);
        Phrases GetPhrases(T item);
        Task<AsyncResult<T>> Create(T item);
        Task<AsyncResult<T>> Update(T item);
        Task<AsyncResult> Delete(T item);
        Task<AsyncResult> Delete(T[] items);
        Task<T> GetCreatorItem();
        /// <summary>
        /// GetPage takes an IItemFiltersRequest&lt;T&gt; and returns the matching
        /// IItemFiltersResponse&lt;T&gt; wrapped in AsyncResult.
        /// </summary>
        Task<AsyncResult<IItemFiltersResponse<T>>> GetPage(IItemFiltersRequest<T> filters);
        Task<AsyncResult<T>> Insert(T item);
        Task<AsyncResult> InsertMany(T[] items);
    }
}
