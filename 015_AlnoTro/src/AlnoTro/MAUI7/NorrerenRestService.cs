/*
 * Sends API requests as JSON POSTs over one shared HttpClient and adapts the replies for the
 * HttpClientAdapter base. The constructor registers an adapter that wraps the service, and the
 * adapter's GetResponse forwards each request to PostRequest. PostRequest builds the URL, posts
 * the serialized request, and turns any reply whose status is the error status into a failed
 * result that carries the reply's message.
 */
using Champ.Core;
using Champ.Core.ArgyleFoxAPIServer;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;
using Localization;
using Newtonsoft.Json;

namespace AlnoTro.MAUI7
{
    #region REST Service

    public class NorrerenRestService : RestService
    {
        /// <summary>
        /// Resolved through Champ.Core.Services on the first access of Instance.
        /// </summary>
        private static readonly Lazy<NorrerenRestService> instance = new(Champ.Core.Services.Get<NorrerenRestService>, LazyExtensions.Mode);

        private HttpClient httpClient;

        internal static Lazy<NorrerenRestService> Instance => instance;

        /// <summary>
        /// REST service constructor.
        /// </summary>
        public NorrerenRestService()
        {
            HttpClientAdapter.Use(new Net8HttpClientAdapter(this));
        }

        /// <summary>
        /// REST service handler.
        /// </summary>
        /// <returns> Response as generic Result object. </returns>
        internal async Task<Result<Response<T>>> PostRequest<T>(Request<T> req) where T : class, new()
        {
            // The client is made on the first call only, so the API key from the first request's
            // server stays on every later request.
            if (httpClient == null)
            {
                httpClient = new();
                httpClient.DefaultRequestHeaders.Add(StringTable.ApiKeyHeaderName(), req.Server.APIKey);
            }

            var url = req.Server.Url + StringTable.UrlSeparator() + req.Server.Action + StringTable.UrlSuffix();

            var response = await GetResponse<Response<T>>(httpClient, Methods.Post, url, JsonConvert.SerializeObject(req));

            if (response.Data != null)
            {
                if (response.Data.status == StringTable.ErrorStatus())
                {
                    return new Result<Response<T>>(response.Data.message);
                }
            }

            return response;
        }
    }

    public class Net8HttpClientAdapter : HttpClientAdapter
    {
        private readonly NorrerenRestService rest;

        private NorrerenRestService Rest => rest;

        internal Net8HttpClientAdapter(NorrerenRestService rest)
        {
            this.rest = rest;
        }

        protected override async Task<AsyncResult<ArgyleFoxResponse<T>>> GetResponse<T>(Request<T> req)
        {
            var result = await Rest.PostRequest(req);
            
            // The result's boolean conversion tells whether the call succeeded; on failure only
            // its error message is passed on.
            if (!result)
            {
                return new(result.ErrorMessage);
            }
            
            return new(result.Data);
        }
    }

    #endregion
}
