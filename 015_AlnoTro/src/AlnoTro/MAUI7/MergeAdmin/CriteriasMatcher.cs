/*
 * Finds candidate matches for an imported record by turning each criterion of its definition into
 * a query fragment built from the record's item, fetching results from the definition's endpoint,
 * and merging them with items already held in the record's item store. Match runs TryBuildQuery
 * first, so a single failing criterion stops the process before any request is sent. Fetched items
 * whose id is already stored are replaced by the stored version; the rest are kept as fetched.
 * BuildFilters follows the same collect-then-report pattern but yields filter objects instead of
 * query text.
 */
using Champ.Core;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;


namespace AlnoTro.MAUI7.MergeAdmin
{
    public class CriteriasMatcher<T, TShort>
        where T : ActItem<TShort>, new()
        where TShort : ShortActItem<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FileRecord<T, TShort> importedRecord;

        public CriteriasMatcher(FileRecord<T, TShort> importedRecord)    
        {
            this.importedRecord = importedRecord;
        }

        private FileRecord<T, TShort> ImportedRecord => importedRecord;

        private T Item => ImportedRecord.Item;
        private Criteria[] Criterias => ImportedRecord.Definition.Criterias;

        /// <summary>
        /// Every failure comes back as an error result rather than an exception: a query-building
        /// error, or an unsuccessful endpoint response with its error message appended.
        /// </summary>
        public async Task<AsyncResult<List<T>>> Match()
        {
            if (!TryBuildQuery(out var query, out var error))
            {
                return new AsyncResult<List<T>>(string.Concat(aa.aop.젨점(), error));
            }

            var provider = await ActAPIRestService.Instance.Value.GetEndPointAsync<T>(ImportedRecord.Definition.EndPoint, 0, 50, query, ImportedRecord.Definition.MatchingOrderBy);

            if (!provider)
            {
                return new AsyncResult<List<T>>(string.Concat(aa.aop.젨졬(), provider.ErrorMessage));
            }

            // An empty response is returned as an empty list without a lookup in the item store.
            if (provider.Data.Length == 0)
            {
                return new AsyncResult<List<T>>(provider.Data.ToList());
            }

            return await MergeWithExisting(provider.Data);
        }

        private async Task<AsyncResult<List<T>>> MergeWithExisting(T[] items)
        {
            Extensions.Log(this, 
                aa.aop.젨젩() + items.Length + aa.aop.젨젃());
            // The store is queried once for all fetched ids, and the dictionary it returns becomes
            // the result. For example, if ids 1, 2 and 3 are fetched and only 2 is stored, the
            // result is the stored 2 plus the fetched 1 and 3.
            var existingItems = (await ImportedRecord.ItemStore.GetByActId(items.Select(i => i.id).ToArray())).Data;

            // For duplicate fetched ids, the first one is added, and the later ones then fail the
            // ContainsKey check.
            foreach (var dItem in items.Where(i => !existingItems.ContainsKey(i.id)))
            {
                existingItems[dItem.id] = dItem;
            }
            return new AsyncResult<List<T>>(existingItems.Values.ToList());
        }


        /// <summary>
        /// An empty criteria set is an error. Otherwise every criterion is tried, so all failures
        /// are reported together, prefixed by their count.
        /// </summary>
        private AsyncResult<List<ItemFilter<T>>> BuildFilters()
        {
            if (Criterias.Length == 0)
                return new AsyncResult<List<ItemFilter<T>>>(aa.aop.졒졀());

            var filters = new List<ItemFilter<T>>();
            var failures = new List<AsyncResult<ItemFilter<T>>>();

            foreach (var criteria in Criterias)
            {
                var filter = criteria.ToFilter(Item);

                if (filter)
                {
                    filters.Add(filter.Data);
                }
                else
                {
                    failures.Add(filter);
                }
            }

            if (failures.Any())
            {
                return new AsyncResult<List<ItemFilter<T>>>
                (
                    $"{failures.Count}{aa.aop.졒젳()}{failures.Select(f => f.ErrorMessage).Join(Environment.NewLine)}"
                );
            }

            if (!filters.Any()) return new AsyncResult<List<ItemFilter<T>>>(aa.aop.졒절());

            return new AsyncResult<List<ItemFilter<T>>>(filters);
        }


        /// <summary>
        /// Every criterion is evaluated against the item before deciding, so the error lists all
        /// failures at once.
        /// </summary>
        private bool TryBuildQuery(out string query, out string error)
        {
            var succeeded = new List<CriteriaResult>();
            var failed = new List<CriteriaResult>();

            foreach (var criteria in Criterias)
            {
                var result = criteria.ToQuery(Item);

                if (result)
                {
                    succeeded.Add(result);
                }
                else
                {
                    failed.Add(result);
                }
            }

            // One failure discards every successful fragment and sets query to null.
            if (failed.Any())
            {
                error = $"{failed.Count}{aa.aop.졒젳()}{failed.Select(r => r.ErrorMessage).Join(Environment.NewLine)}";
                query = null;
                return false;
            }

            // Each fragment is wrapped in the same opening and closing pieces, the wrapped
            // fragments are joined by a separator, and the whole is wrapped again. Two fragments A
            // and B give open, open A close, separator, open B close, close. With no criteria, the
            // result is only the outer wrapper.
            query = aa.aop.젃졔()
                + succeeded.Select(r => aa.aop.젃졔() + r.Query + aa.aop.젃젾()).Join(aa.aop.제조())
                + aa.aop.젃젾();
            error = null;

            return true;
        }

    }
}
