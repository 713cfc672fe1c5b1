// The app's client of the Act! Web API (missing from the repository). The server is the one the Act!
// server settings name; it signs in at /authorize and sends the bearer token with each call.
using System.Net.Http.Headers;
using System.Text;
using Champ.Core;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace AlnoTro.MAUI7
{
    /// <summary>The Act! server the app works with (a setting).</summary>
    public class ActServerSettingsAll
    {
        public string Url { get; set; }
        public string Database { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string MyContactId { get; set; }
    }

    /// <summary>One pull from an end point: its filter and order.</summary>
    public partial class ActAPIRequest
    {
        public ActAPIRequest(string endPoint)
        {
            EndPoint = endPoint;
        }

        public ActAPIRequest(string endPoint, SyncContext syncContext) : this(endPoint)
        {
            SyncContext = syncContext;
        }

        public string EndPoint { get; }
        public SyncContext SyncContext { get; }
        public string Filter { get; set; }
        public string OrderBy { get; set; }
        public int PageSize { get; set; } = Items.PerPage;
    }

    public class ActAPIRestService : RestService, IActAPIRestService
    {
        private static readonly Lazy<IActAPIRestService> instance = new(Champ.Core.Services.Get<IActAPIRestService>, LazyExtensions.Mode);

        private readonly ActServerSettingsAll settings;
        private readonly HttpClient authClient = new();
        private HttpClient client;

        public ActAPIRestService(ActServerSettingsAll settings)
        {
            this.settings = settings;
        }

        internal static Lazy<IActAPIRestService> Instance => instance;

        private string Url(string endpoint) => settings.Url?.TrimEnd('/') + "/api/" + endpoint.TrimStart('/');

        private static string Query(int skip, int take, string filter, string orderBy)
        {
            var q = new List<string> { "$skip=" + skip, "$top=" + take };
            if (!string.IsNullOrEmpty(filter)) q.Add("$filter=" + Uri.EscapeDataString(filter));
            if (!string.IsNullOrEmpty(orderBy)) q.Add("$orderby=" + Uri.EscapeDataString(orderBy));
            return "?" + string.Join("&", q);
        }

        private async Task<Result<string>> Authorize(string url, string db, string username, string password)
        {
            using var message = new HttpRequestMessage(HttpMethod.Get, url.TrimEnd('/') + "/authorize");
            message.Headers.Authorization = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes(username + ":" + password)));
            message.Headers.Add("Act-Database-Name", db);
            try
            {
                using var response = await authClient.SendAsync(message);
                var raw = await response.Content.ReadAsStringAsync();
                return response.IsSuccessStatusCode
                    ? Success(raw.Trim('"'))
                    : new Result<string>($"{(int)response.StatusCode} {response.ReasonPhrase}") { RawServerResponse = raw };
            }
            catch (Exception ex)
            {
                return new Result<string>(ex.Message);
            }
        }

        private async Task<Result<T>> Send<T>(Methods method, string url, string payload)
        {
            if (string.IsNullOrEmpty(settings.Url)) return new Result<T>("No Act! server is set.");
            if (client == null)
            {
                var auth = await Authorize(settings.Url, settings.Database, settings.UserName, settings.Password);
                if (!auth) return new Result<T>(auth.ErrorMessage) { RawServerResponse = auth.RawServerResponse };
                var signedIn = new HttpClient();
                signedIn.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", auth.Data);
                client = signedIn;
            }
            return await GetResponse<T>(client, method, url, payload);
        }

        public Task<Result<T>> GetItemFromEndPointAsync<T>(string endpoint) where T : class => Send<T>(Methods.Get, Url(endpoint), null);

        public Task<Result<T>> Get<T>(string url) where T : class => Send<T>(Methods.Get, Url(url), null);

        public async Task<AsyncResult> CanConnect()
        {
            if (string.IsNullOrEmpty(settings.Url)) return new AsyncResult("No Act! server is set.");
            var result = await Test(settings.Url, settings.Database, settings.UserName, settings.Password);
            return result ? new AsyncResult(true) : new AsyncResult(result.ErrorMessage);
        }

        public Task<AsyncResult> TestConnection() => CanConnect();

        public async Task<Result> Test(string url, string db, string username, string password)
        {
            var auth = await Authorize(url, db, username, password);
            return auth ? new Result(true) : new Result(auth.ErrorMessage) { RawServerResponse = auth.RawServerResponse };
        }

        public async Task<Result> Update(string endpoint, string json) => await Send<object>(Methods.Put, Url(endpoint), json);

        public async Task<AsyncResult<T[]>> GetAllFromEndPointAsync<T>(ActAPIRequest req) where T : class
        {
            var all = new List<T>();
            for (int skip = 0; ; skip += req.PageSize)
            {
                var page = await GetEndPointAsync<T>(req.EndPoint, skip, req.PageSize, req.Filter, req.OrderBy);
                if (!page) return new AsyncResult<T[]>(page.ErrorMessage);
                all.AddRange(page.Data ?? []);
                if (page.Data == null || page.Data.Length < req.PageSize) break;
            }
            return new AsyncResult<T[]>(all.ToArray());
        }

        public Task<Result<T>> Create<T>(string endpoint, T item) where T : ActItem =>
            Send<T>(Methods.Post, Url(endpoint), JsonConvert.SerializeObject(item));

        public async Task<Result> Delete<T>(string endpoint, string id) where T : ActItem =>
            await Send<object>(Methods.Delete, Url(endpoint + "/" + id), null);

        public Task<Result<T>> PartialUpdate<T>(string endpoint, T item) where T : ActItem =>
            Send<T>(Methods.Patch, Url(endpoint + "/" + item.id), JsonConvert.SerializeObject(item));

        public Task<Result<T[]>> GetEndPointAsync<T>(string endpoint, int skip, int take, string filter, string orderBy) where T : class =>
            Send<T[]>(Methods.Get, Url(endpoint) + Query(skip, take, filter, orderBy), null);

        public async Task<Result> Execute(Methods method, string endPoint, string payload) => await Send<object>(method, Url(endPoint), payload);

        public async Task<Result> DeleteItem(string endpoint) => await Send<object>(Methods.Delete, Url(endpoint), null);

        public Task<Result<T[]>> GetPage<T>(ActSyncServiceProgressItem item, int threadNumber, int pageIndex) where T : class
        {
            int page = pageIndex * item.Threads + threadNumber;
            return GetEndPointAsync<T>(item.EndPoint, page * item.PageSize, item.PageSize, item.Filter, null);
        }

        public Task<Result<double>> GetTotal(ActSyncServiceProgressItem item) => GetTotal(item.EndPoint, item.Filter);

        public async Task<Result<double>> GetTotal(string endpoint, string filter)
        {
            var count = await Send<JToken>(Methods.Get, Url(endpoint) + "?$count=true&$top=0" + (string.IsNullOrEmpty(filter) ? "" : "&$filter=" + Uri.EscapeDataString(filter)), null);
            if (!count) return new Result<double>(count.ErrorMessage);
            var value = count.Data is JObject o ? o["@odata.count"] ?? o["count"] : count.Data;
            return value == null ? new Result<double>("The server sent no count.") : new Result<double>(value.Value<double>());
        }

        public async Task<string> GetActAPIVersion()
        {
            var version = await Send<string>(Methods.Get, settings.Url?.TrimEnd('/') + "/version", null);
            return version ? version.Data : string.Empty;
        }

        public async Task WarmUp() => await CanConnect();

        /// <summary>Signs in again on the next call.</summary>
        public void Invalidate() => client = null;
    }
}
