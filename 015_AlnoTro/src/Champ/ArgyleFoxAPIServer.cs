// The maker's Champ.Core framework (missing from the repository): requests to the maker's API server.
using System;
using System.Collections.Concurrent;
using System.Reflection;
using System.Threading.Tasks;
using Champ.Core.ArgyleFoxAPIServer.Abstracts;
using Newtonsoft.Json;

namespace Champ.Core
{
    /// <summary>Names the runtime a request is sent from.</summary>
    public static class MAUI
    {
        public const string Runtime = "MAUI";
    }

    /// <summary>Where a request goes: the server's address, the action (hook) and the API key.</summary>
    public class ServerInfo
    {
        private static readonly ConcurrentDictionary<string, ServerInfo> servers = new();

        public string Url { get; set; }
        public string Action { get; set; }
        public string APIKey { get; set; }

        /// <summary>Sets the server that requests of a runtime go to (a setting of the app).</summary>
        public static void SetServer(string runtime, string url, string apiKey) =>
            servers[runtime] = new ServerInfo { Url = url, APIKey = apiKey };

        /// <summary>A copy of the server set for the runtime; its Url is empty while none is set.</summary>
        public static ServerInfo GetServer(string runtime) =>
            servers.TryGetValue(runtime, out var s) ? new ServerInfo { Url = s.Url, APIKey = s.APIKey } : new ServerInfo();
    }
}

namespace Champ.Core.ArgyleFoxAPIServer
{
    /// <summary>Reply of the API server: a status, a message and the data.</summary>
    public class ArgyleFoxResponse<T>
    {
        public string status { get; set; }
        public string message { get; set; }
        public T data { get; set; }
    }

    public class Response<T> : ArgyleFoxResponse<T> { }
}

namespace Champ.Core.ArgyleFoxAPIServer.Abstracts
{
    /// <summary>Carries requests to the server; the app puts its own in with Use.</summary>
    public abstract class HttpClientAdapter
    {
        private static HttpClientAdapter current;

        public static void Use(HttpClientAdapter adapter) => current = adapter;

        protected abstract Task<AsyncResult<ArgyleFoxAPIServer.ArgyleFoxResponse<T>>> GetResponse<T>(Request<T> req) where T : class, new();

        internal static async Task<AsyncResult<T>> Send<T>(Request<T> req) where T : class, new()
        {
            if (current == null)
                return new AsyncResult<T>("No HTTP client adapter is in use.");
            if (string.IsNullOrEmpty(req.Server?.Url))
                return new AsyncResult<T>("No server is set for " + req.Server?.Action);
            var response = await current.GetResponse(req);
            if (!response)
                return new AsyncResult<T>(response.ErrorMessage);
            if (response.Data?.data == null)
                return new AsyncResult<T>(response.Data?.message ?? "The server sent no data.");
            return new AsyncResult<T>(response.Data.data);
        }
    }

    /// <summary>A request to the API server; its action is the HOOK constant of the concrete request.</summary>
    public abstract class Request<T> where T : class, new()
    {
        protected Request(ServerInfo server)
        {
            Server = server;
            Server.Action = GetType().GetField("HOOK", BindingFlags.Public | BindingFlags.Static)?.GetValue(null) as string;
        }

        [JsonIgnore]
        public ServerInfo Server { get; }

        public Task<AsyncResult<T>> Send() => HttpClientAdapter.Send(this);
    }
}
