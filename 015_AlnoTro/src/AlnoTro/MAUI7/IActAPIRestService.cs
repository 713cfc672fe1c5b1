/*
 * Declares the asynchronous REST calls made against an API addressed by endpoint strings. Reads
 * come back wrapped in RestService.Result<T>, RestService.Result<T[]> or AsyncResult<T[]>, and
 * writes and deletes return the non-generic RestService.Result. Generic reads require T to be a
 * reference type, while Create, Delete and PartialUpdate require an ActItem. Invalidate is the
 * only synchronous member and returns nothing.
 */
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IActAPIRestService
    {
        Task<RestService.Result<T>> GetItemFromEndPointAsync<T>(string endpoint) where T : class;
        Task<AsyncResult> CanConnect();
        Task<RestService.Result> Update(string endpoint, string json);
        Task<AsyncResult<T[]>> GetAllFromEndPointAsync<T>(ActAPIRequest req) where T : class;
        Task<RestService.Result<T>> Create<T>(string endpoint, T item) where T : ActItem;
        Task<RestService.Result> Delete<T>(string endpoint, string id) where T : ActItem;
        Task<RestService.Result<T>> PartialUpdate<T>(string endpoint, T item) where T : ActItem;
        /// <summary>
        /// Test takes an explicit url, database, user name and password, whereas TestConnection and
        /// CanConnect take no arguments and return an AsyncResult.
        /// </summary>
        Task<RestService.Result> Test(string url, string db, string username, string password);
        Task<RestService.Result<T[]>> GetEndPointAsync<T>(string endpoint, int skip, int take, string filter, string orderBy) where T : class;
        Task<RestService.Result> Execute(RestService.Methods method, string endPoint, string payload);
        Task<RestService.Result> DeleteItem(string endpoint);
        Task<RestService.Result<T>> Get<T>(string url) where T : class;
        /// <summary>
        /// GetPage takes an ActSyncServiceProgressItem together with a thread number and a page
        /// index, which lets a caller fetch pages by index from separate threads.
        /// </summary>
        Task<RestService.Result<T[]>> GetPage<T>(ActSyncServiceProgressItem item, int threadNumber, int pageIndex) where T : class;
        /// <summary>
        /// Both GetTotal overloads return the count as a double, not an int: one reads it from a
        /// progress item, the other from an endpoint and filter.
        /// </summary>
        Task<RestService.Result<double>> GetTotal(ActSyncServiceProgressItem item);
        Task<RestService.Result<double>> GetTotal(string endpoint, string filter);
        Task<string> GetActAPIVersion();
        Task<AsyncResult> TestConnection();
        Task WarmUp();
        void Invalidate();
    }
}
