// The maker's Champ.Core framework (missing from the repository): JSON over HTTP.
using System;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace Champ.Core
{
    public class RestService
    {
        public enum Methods
        {
            Get,
            Post,
            Put,
            Patch,
            Delete
        }

        public class Result : AsyncResult
        {
            public Result(bool isSuccessful) : base(isSuccessful) { }
            public Result(string errorMessage) : base(errorMessage) { }

            public int StatusCode { get; set; }
            public string RawServerResponse { get; set; }
        }

        public class Result<T> : Result
        {
            public Result(T data) : base(true)
            {
                Data = data;
            }

            public Result(string errorMessage) : base(errorMessage) { }

            public T Data { get; }
        }

        /// <summary>A successful result holding the data (also where the data is text).</summary>
        protected static Result<T> Success<T>(T data) => new(data);

        private static HttpMethod ToHttp(Methods method) => method switch
        {
            Methods.Get => HttpMethod.Get,
            Methods.Put => HttpMethod.Put,
            Methods.Patch => HttpMethod.Patch,
            Methods.Delete => HttpMethod.Delete,
            _ => HttpMethod.Post,
        };

        /// <summary>Sends the payload as JSON and reads the reply as T.</summary>
        protected async Task<Result<T>> GetResponse<T>(HttpClient client, Methods method, string url, string payload)
        {
            string raw = null;
            try
            {
                using var message = new HttpRequestMessage(ToHttp(method), url);
                if (payload != null)
                    message.Content = new StringContent(payload, Encoding.UTF8, "application/json");
                using var response = await client.SendAsync(message);
                raw = await response.Content.ReadAsStringAsync();
                if (!response.IsSuccessStatusCode)
                    return new Result<T>($"{(int)response.StatusCode} {response.ReasonPhrase}: {raw}") { StatusCode = (int)response.StatusCode, RawServerResponse = raw };
                T data = typeof(T) == typeof(string) ? (T)(object)raw : raw.IsEmpty() ? default : JsonConvert.DeserializeObject<T>(raw);
                return new Result<T>(data) { StatusCode = (int)response.StatusCode, RawServerResponse = raw };
            }
            catch (Exception ex)
            {
                return new Result<T>(ex.Message) { RawServerResponse = raw };
            }
        }
    }
}
