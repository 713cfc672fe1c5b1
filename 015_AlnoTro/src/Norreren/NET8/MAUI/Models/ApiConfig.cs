/*
 * Sends JSON requests to the base address from LoginInfo and turns each reply into a
 * ResponseObject envelope. Each method creates its own HttpClient, builds the URL by concatenating
 * the base address with the given path, and parses the body as a ResponseObject before looking at
 * the status. A body that parses is kept as it is, and a synthetic envelope is built only when
 * parsing yields null. Exceptions are caught and reported with IsSuccess false, with the outer and
 * inner messages joined by an arrow.
 */
using Norreren.MAUI.Shared.Models.Quickbooks;
using Norreren.MAUI.Shared.Models.Users;
using Newtonsoft.Json.Linq;
using Norreren.Models.Quickbooks.Employees;
using Norreren.Models.Quickbooks.Payroll;
using System.Net.Http.Headers;

namespace Norreren.NET8.MAUI.Models
{
    public class ApiConfig
    {
        /// <summary>
        /// Posts the request as JSON. On success with returnContent set, it also deserializes the
        /// raw body into T and stores it in ResponseContent, replacing whatever the envelope held.
        /// </summary>
        public static async Task<ResponseObject> PostAsNewtonsoft<T>(string path, object request, string route, bool returnContent = false)
        {
            ResponseObject responseObject = new();
            try
            {
                var clientHandler = new HttpClientHandler();
                var client = new HttpClient(clientHandler);

                var json = Newtonsoft.Json.JsonConvert.SerializeObject(request);
                var content = new StringContent(json, System.Text.Encoding.UTF8, "application/json");

                var baseUrl = LoginInfo.GetAddress();
                var response = await client.PostAsync($"{baseUrl}{path}{route}", content);

                var result = await response.Content.ReadAsStringAsync();
                // The body is parsed before the status check, so a server-supplied envelope is
                // kept for both success and failure. An empty body yields null, and malformed JSON
                // lands in the catch.
                responseObject = Newtonsoft.Json.JsonConvert.DeserializeObject<ResponseObject>(result);

                if (response.IsSuccessStatusCode)
                {
                    responseObject ??= new ResponseObject()
                    {
                        IsSuccess = true,
                        Message = response.ReasonPhrase
                    };
                    if (returnContent)
                    {
                        responseObject.ResponseContent = Newtonsoft.Json.JsonConvert.DeserializeObject<T>(result);
                    }
                }
                else
                {
                    // A failed status with no parsable envelope echoes the original request back
                    // as ResponseContent.
                    if (responseObject is null)
                    {
                        responseObject = new ResponseObject()
                        {
                            IsSuccess = false,
                            Message = response.ReasonPhrase,
                            ResponseContent = request
                        };
                    }
                }
            }
            catch (Exception ex)
            {
                responseObject = new ResponseObject()
                {
                    IsSuccess = false,
                    Message = $"{ex.Message} --> {ex.InnerException?.Message}",
                    ResponseContent = request
                };
            }

            return responseObject;
        }
        /// <summary>
        /// This is the GET counterpart of PostAsNewtonsoft. Optional query parameters are escaped
        /// and appended, and T decides whether the body is also read as content.
        /// </summary>
        public static async Task<ResponseObject> GetAsNewtonsoft<T>(string path, Dictionary<string, string>? queryParameters = null, bool returnContentWhenFalse = false)
        {
            ResponseObject responseObject = new();
            try
            {
                var clientHandler = new HttpClientHandler();
                var client = new HttpClient(clientHandler);

                var baseUrl = LoginInfo.GetAddress();
                var url = $"{baseUrl}{path}";

                // Append query parameters if any
                if (queryParameters != null && queryParameters.Any())
                {
                    // Keys and values are escaped separately and pairs are joined with &, so
                    // {"q":"a b"} becomes "?q=a%20b".
                    var queryString = $"?{string.Join("&", queryParameters.Select(p => $"{Uri.EscapeDataString(p.Key)}={Uri.EscapeDataString(p.Value)}"))}";
                    url += queryString;
                }

                var response = await client.GetAsync(url);
                var content = await response.Content.ReadAsStringAsync();

                // Parse the response content into your ResponseObject
                responseObject = Newtonsoft.Json.JsonConvert.DeserializeObject<ResponseObject>(content);

                if (response.IsSuccessStatusCode)
                {
                    responseObject ??= new()
                    {
                        IsSuccess = true,
                        Message = response.ReasonPhrase
                    };
                    // Content is filled when T is anything but object, or when the flag forces it.
                    // GetAsNewtonsoft<object> with the default flag leaves the envelope's own
                    // content untouched.
                    if (returnContentWhenFalse || typeof(T) != typeof(object)) // Check if T is not the default object type
                    {
                        // Deserialize the response content into the generic type T
                        // and assign it to the response
                        responseObject.ResponseContent = Newtonsoft.Json.JsonConvert.DeserializeObject<T>(content); // Directly assign without extra check
                    }
                }
                else
                {
                    if (responseObject is null)
                    {
                        // Unlike the POST path, no request is echoed here, and the message notes
                        // that the body did not parse.
                        responseObject = new()
                        {
                            IsSuccess = false,
                            Message = $"responseObject deserialized to null..{response.ReasonPhrase}",
                            ResponseContent = null
                        };
                    }
                }
            }
            catch (Exception ex)
            {
                // If the failure happened while reading the body into T, the envelope parsed just
                // before is still held, so its content carries into the error result.
                responseObject = new()
                {
                    IsSuccess = false,
                    Message = $"{ex.Message} --> {ex.InnerException?.Message}",
                    ResponseContent = responseObject?.ResponseContent
                };
            }

            return responseObject;
        }


        /// <summary>
        /// POSTs to the base address plus path and reports the body as parsed, without checking the
        /// HTTP status. Content present on the result is also rendered as JSON text in
        /// ParsedMessage.
        /// </summary>
        public static async Task<ResponseObject> DescriptiveReturnGeneric(string path, object request)
        {
            ResponseObject? responseObject = null;
            try
            {
                var client = new HttpClient();
                var json = Newtonsoft.Json.JsonConvert.SerializeObject(request);
                var content = new StringContent(json, System.Text.Encoding.UTF8, "application/json");

                string loginInfoAddress = LoginInfo.GetAddress();

                var response = await client.PostAsync(loginInfoAddress + path, content);
                var result = response.Content.ReadAsStringAsync().Result;

                responseObject = Newtonsoft.Json.JsonConvert.DeserializeObject<ResponseObject>(result);

                // Only a body that does not parse produces a failure here. A parsed envelope is
                // returned as the server sent it, whatever the status.
                if (responseObject is null)
                {
                    responseObject = new ResponseObject()
                    {
                        IsSuccess = false,
                        Message = response.ReasonPhrase,
                        ResponseContent = request
                    };
                }

                if (responseObject.ResponseContent is not null && responseObject.ResponseContent != typeof(object))
                {
                    responseObject.ParsedMessage = Newtonsoft.Json.JsonConvert.SerializeObject(responseObject.ResponseContent);
                }
            }
            catch (Exception ex)
            {
                responseObject = new ResponseObject()
                {
                    IsSuccess = false,
                    Message = $"{ex.Message} --> {ex.InnerException?.Message}",
                    ResponseContent = responseObject?.ResponseContent
                };
            }

            return responseObject;
        }
    }
}
