/*
 * Sends REST requests over one HttpClient and turns the replies into typed results. Each verb has
 * a typed public method that calls a string-returning overload and then passes the body to
 * ConvertResponse. The string overloads build the message through GetHttpRequest. GetHttpRequest
 * resolves the URL from a RequestRouteAttribute via GetUri and InjectProperties, and sets the
 * Accept header via GetHeaders. The overloads then add any custom auth header, send, and throw
 * HttpRequestException on a non-success status. POST, PUT and PATCH send the whole request object
 * serialized as JSON.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;

using Microsoft.Practices.TransientFaultHandling;

using Newtonsoft.Json;

using AlneBex.ServiceModel.Http.Requests;

namespace AlneBex.Client.Http
{
    /// <summary>
    /// Owns the HttpClient created in the constructor and disposes it in Dispose.
    /// </summary>
    public class HttpService : IHttpService, IDisposable
    {
        /// <summary>
        /// One shared method instance used by both PatchAsync overloads for the PATCH verb.
        /// </summary>
        protected static HttpMethod PATCH = new HttpMethod("PATCH");

        protected readonly HttpClient httpClient;
        /// <summary>
        /// All sends go through this property, so a subclass can override it to supply another
        /// client.
        /// </summary>
        protected virtual HttpClient HttpClient { get { return this.httpClient; } }


        public HttpService() {
            this.httpClient = new HttpClient();
        }

        #region IHttpService
        public async Task<TResponse> DeleteAsync<TResponse>(IDelete<TResponse> request, AuthenticationHeaderValue customAuthHeader = null)
        {
            // Delegates to the string overload and converts the raw body afterwards, so conversion
            // errors surface only after a successful status.
            var response = await this.DeleteAsync<TResponse>(request as IDelete, customAuthHeader);
            return this.ConvertResponse<TResponse>(response);
        }

        public async Task<string> DeleteAsync<TResponse>(IDelete request, AuthenticationHeaderValue customAuthHeader)
        {
            var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Delete, request as IRestRequest);

            if (customAuthHeader != null)
            {
                // Adds a header whose name is the scheme and whose value is the parameter; for
                // scheme Bearer and parameter abc the request carries the header Bearer: abc.
                httpRequest.Headers.Add(customAuthHeader.Scheme, customAuthHeader.Parameter);
            }

            var response = await this.HttpClient.SendAsync(httpRequest);

            // Any status outside 200-299 throws with only the reason phrase, and the reply body is
            // not read in that case.
            if (!response.IsSuccessStatusCode)
            {
                throw new HttpRequestException(response.ReasonPhrase);
            }
            // The body is returned as raw text; typed conversion happens only in the typed
            // overload.
            return await response.Content.ReadAsStringAsync();
        }

        public async Task<TResponse> GetAsync<TResponse>(IGet<TResponse> request, AuthenticationHeaderValue customAuthHeader = null)
        {
            var response = await this.GetAsync<TResponse>(request as IGet, customAuthHeader);
            return this.ConvertResponse<TResponse>(response);
        }

        public async Task<string> GetAsync<TResponse>(IGet request, AuthenticationHeaderValue customAuthHeader)
        {
            var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Get, request as IRestRequest);

            if (customAuthHeader != null)
            {
                httpRequest.Headers.Add(customAuthHeader.Scheme, customAuthHeader.Parameter);
            }

            var response = await this.HttpClient.SendAsync(httpRequest);

            if (!response.IsSuccessStatusCode)
            {
                throw new HttpRequestException(response.ReasonPhrase);
            }
            return await response.Content.ReadAsStringAsync();
        }

        public async Task<List<TResponse>> GetAsync<TResponse>(IGet<List<TResponse>> request, string queryString, AuthenticationHeaderValue customAuthHeader)
        {
            // TResponse here is the list element type, so GetHeaders picks the Accept header from
            // the element type, not from List.
            var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Get, request as IRestRequest);

            // Null or empty query text leaves the routed URI untouched.
            if (!string.IsNullOrEmpty(queryString))
            {
                var uri = httpRequest.RequestUri.GetLeftPart(UriPartial.Path);
                if (!string.IsNullOrEmpty(httpRequest.RequestUri.Query))
                {
                    uri += httpRequest.RequestUri.Query + "&" + queryString;
                }
                else
                {
                    uri += "?" + queryString;
                }

                // Placeholders were already filled by GetUri, so only the extra parameters are
                // appended here.
                httpRequest.RequestUri = new Uri(uri);
            }

            if (customAuthHeader != null)
            {
                httpRequest.Headers.Add(customAuthHeader.Scheme, customAuthHeader.Parameter);
            }

            var response = await this.HttpClient.SendAsync(httpRequest);

            if (!response.IsSuccessStatusCode)
            {
                throw new HttpRequestException(response.ReasonPhrase);
            }

            var jsonResponse = await response.Content.ReadAsStringAsync();

            return this.ConvertResponse<List<TResponse>>(jsonResponse);
        }

        /// <summary>
        /// Same flow as the query-string overload, but the query text comes from
        /// ODataQuery.ToString() and no custom auth header is added.
        /// </summary>
        public async Task<List<TResponse>> GetAsync<TResponse>(IGet<List<TResponse>> request, ODataQuery query)
        {
            var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Get, request as IRestRequest);

            // A null query throws NullReferenceException here, before anything is sent.
            var queryString = query.ToString();

            if (!string.IsNullOrEmpty(queryString))
            {
                var uri = httpRequest.RequestUri.GetLeftPart(UriPartial.Path);
                if (!string.IsNullOrEmpty(httpRequest.RequestUri.Query))
                {
                    uri += httpRequest.RequestUri.Query + "&" + queryString;
                }
                else
                {
                    uri += "?" + queryString;
                }

                httpRequest.RequestUri = new Uri(uri);
            }

            var response = await this.HttpClient.SendAsync(httpRequest);

            if (!response.IsSuccessStatusCode)
            {
                throw new HttpRequestException(response.ReasonPhrase);
            }

            var jsonResponse = await response.Content.ReadAsStringAsync();

            return this.ConvertResponse<List<TResponse>>(jsonResponse);
        }

        public async Task<TResponse> PatchAsync<TResponse>(IPatch<TResponse> request)
        {
            var response = await this.PatchAsync<TResponse>(request as IPatch);
            return this.ConvertResponse<TResponse>(response);
        }

        public async Task<string> PatchAsync<TResponse>(IPatch request)
        {
            // The whole request object, route properties included, is serialized as the JSON body;
            // the using block disposes the content once the reply body has been read.
            using (var stringContent = new StringContent(JsonConvert.SerializeObject(request)
                , Encoding.UTF8
                , "application/json"))
            {
                // Unlike POST and PUT, this path takes no custom auth header.
                var httpRequest = await this.GetHttpRequest<TResponse>(HttpService.PATCH, request as IRestRequest);

                httpRequest.Content = stringContent;

                var response = await this.HttpClient.SendAsync(httpRequest);

                if (!response.IsSuccessStatusCode)
                {
                    throw new HttpRequestException(response.ReasonPhrase);
                }
                return await response.Content.ReadAsStringAsync();
            }
        }

        public async Task<TResponse> PostAsync<TResponse>(IPost<TResponse> request, AuthenticationHeaderValue customAuthHeader = null)
        {
            var response = await this.PostAsync<TResponse>(request as IPost, customAuthHeader);
            return this.ConvertResponse<TResponse>(response);
        }

        public async Task<string> PostAsync<TResponse>(IPost request, AuthenticationHeaderValue customAuthHeader)
        {
            using (var stringContent = new StringContent(JsonConvert.SerializeObject(request)
                , Encoding.UTF8
                , "application/json"))
            {
                // Content is attached before the auth header is added; both are set before the
                // single SendAsync call.
                var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Post, request as IRestRequest);

                httpRequest.Content = stringContent;

                if (customAuthHeader != null)
                {
                    httpRequest.Headers.Add(customAuthHeader.Scheme, customAuthHeader.Parameter);
                }

                var response = await this.HttpClient.SendAsync(httpRequest);

                if (!response.IsSuccessStatusCode)
                {
                    throw new HttpRequestException(response.ReasonPhrase);
                }
                return await response.Content.ReadAsStringAsync();
            }
        }

        public async Task<TResponse> PutAsync<TResponse>(IPut<TResponse> request, AuthenticationHeaderValue customAuthHeader = null)
        {
            var response = await this.PutAsync<TResponse>(request as IPut, customAuthHeader);

            return this.ConvertResponse<TResponse>(response);
        }

        public async Task<string> PutAsync<TResponse>(IPut request, AuthenticationHeaderValue customAuthHeader)
        {
            using (var stringContent = new StringContent(JsonConvert.SerializeObject(request)
                , Encoding.UTF8
                , "application/json"))
            {
                var httpRequest = await this.GetHttpRequest<TResponse>(HttpMethod.Put, request as IRestRequest);

                httpRequest.Content = stringContent;

                if (customAuthHeader != null)
                {
                    httpRequest.Headers.Add(customAuthHeader.Scheme, customAuthHeader.Parameter);
                }

                var response = await this.HttpClient.SendAsync(httpRequest);

                if (!response.IsSuccessStatusCode)
                {
                    throw new HttpRequestException(response.ReasonPhrase);
                }
                return await response.Content.ReadAsStringAsync();
            }
        }

        #endregion

        #region Methods

        protected static string InjectProperties(IRestRequest request, RequestRouteAttribute route)
        {
            string resourceUri = route.Uri;

            foreach (PropertyInfo property in request.GetType().GetProperties())
            {
                var placeHolder = "{" + property.Name.ToLower() + "}";
                if (property.PropertyType.IsPublic && resourceUri.Contains(placeHolder))
                {
                    var value = property.GetValue(request);

                    // Only placeholders written in lower case can match, because the property name
                    // is lowered before the search; "{OrderId}" in a route is left as it is. A
                    // null property value throws here. EscapeDataString also escapes "/", "?" and
                    // "&", so a value holding them stays within its own segment.
                    resourceUri = resourceUri.Replace(placeHolder, Uri.EscapeDataString(value.ToString()));
                }
            }

            return resourceUri;
        }

        /// <summary>
        /// Turns a reply body into TResponse. Strings are returned unchanged. The listed numeric,
        /// bool and DateTime types are parsed as plain text with the current culture (double and decimal use
        /// the invariant culture), so a quoted
        /// JSON number such as "\"5\"" throws FormatException. Every other type, including char,
        /// float and nullable types, goes to Json.NET.
        /// </summary>
        protected virtual TResponse ConvertResponse<TResponse>(string response)
        {
            var responseType = typeof(TResponse);

            if (responseType == typeof(string))
            {
                // Boxing through object is needed because C# will not cast string straight to an
                // unconstrained type parameter.
                return (TResponse)(object)response;
            }
            else if (responseType == typeof(long))
            {
                return (TResponse)(object)Convert.ToInt64(response);
            }
            else if (responseType == typeof(int))
            {
                return (TResponse)(object)Convert.ToInt32(response);
            }
            else if (responseType == typeof(short))
            {
                return (TResponse)(object)Convert.ToInt16(response);
            }
            else if (responseType == typeof(ulong))
            {
                return (TResponse)(object)Convert.ToUInt64(response);
            }
            else if (responseType == typeof(uint))
            {
                return (TResponse)(object)Convert.ToUInt32(response);
            }
            else if (responseType == typeof(ushort))
            {
                return (TResponse)(object)Convert.ToUInt16(response);
            }
            else if (responseType == typeof(double))
            {
                return (TResponse)(object)Convert.ToDouble(response, CultureInfo.InvariantCulture);
            }
            else if (responseType == typeof(decimal))
            {
                return (TResponse)(object)Convert.ToDecimal(response, CultureInfo.InvariantCulture);
            }
            else if (responseType == typeof(bool))
            {
                return (TResponse)(object)Convert.ToBoolean(response);
            }
            else if (responseType == typeof(byte))
            {
                return (TResponse)(object)Convert.ToByte(response);
            }
            else if (responseType == typeof(sbyte))
            {
                return (TResponse)(object)Convert.ToSByte(response);
            }
            else if (responseType == typeof(DateTime))
            {
                return (TResponse)(object)Convert.ToDateTime(response);
            }

            return JsonConvert.DeserializeObject<TResponse>(response);
        }

        /// <summary>
        /// Runs on the thread pool and adds one Accept value per call. IsPrimitive is true for int,
        /// bool, double, char and the like but false for decimal and string, so those two request
        /// application/json. DateTime is added explicitly to the text/plain case.
        /// </summary>
        protected virtual async Task GetHeaders<TResponse>(HttpRequestHeaders headers)
        {
            await Task.Run(() =>
            {
                var accept = string.Empty;
                var returnType = typeof(TResponse);
                
                if (returnType.IsPrimitive || returnType == typeof(DateTime))
                {
                    accept = "text/plain";
                }
                else
                {
                    accept = "application/json";
                }

                headers.Accept.Add(new MediaTypeWithQualityHeaderValue(accept));
            });
        }

        protected virtual async Task<HttpRequestMessage> GetHttpRequest<TResponse>(HttpMethod method, IRestRequest request)
        {
            // The URI is resolved before headers are added. GetUri throws
            // InvalidOperationException when no route attribute is found, so no message is built
            // in that case.
            var httpRequest = new HttpRequestMessage(method, await this.GetUri(request));

            await this.GetHeaders<TResponse>(httpRequest.Headers);

            return httpRequest;
        }

        protected virtual async Task<Uri> GetUri(IRestRequest request)
        {
            // The attribute on the concrete class wins; otherwise the first interface carrying one
            // is used. GetInterfaces returns no set order, so a class implementing several routed
            // interfaces may get any of their routes.
            var route = request.GetType().GetCustomAttribute<RequestRouteAttribute>();

            if (route == null)
            {
                var interfaceType = request.GetType().GetInterfaces().Where(x => x.GetCustomAttribute<RequestRouteAttribute>() != null).FirstOrDefault();

                if (interfaceType == default(Type))
                {
                    throw new InvalidOperationException("Could not locate resource uri.");
                }

                route = interfaceType.GetCustomAttribute<RequestRouteAttribute>();
            }

            // new Uri(string) needs an absolute address, so the expanded route must be a full URL
            // or UriFormatException is thrown.
            return await Task.FromResult(new Uri(InjectProperties(request, route)));
        }
        #endregion

        public void Dispose()
        {
            // Disposes the field, not the HttpClient property, so a client supplied by an
            // overriding property is not disposed here.
            this.httpClient.Dispose();
        }
    }
}
