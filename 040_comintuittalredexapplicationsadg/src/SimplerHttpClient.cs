/*
 * Wraps HttpClient in blocking JSON and multipart calls. Each GET, POST, PUT and DELETE builds a
 * fresh HttpClient over one shared handler, copies the given headers onto its default request
 * headers, and waits on the task with .Result. It then passes the response through
 * EnsureSuccessStatusCode. Typed overloads serialize and deserialize entities with JsonHelper and
 * funnel into the methods that return HttpResponseMessage. Transport failures arrive as
 * AggregateException and are unwrapped by HandleHttpAsyncTaskAggregateException, which always
 * throws. Non-2xx responses become exceptions chosen by status code.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using Common.Logging;
using System.Text;
using com.intuit.talredex.applications.adg.RESTGateway.Exceptions;
using System.Net;
using System.Web;
using System.Net.NetworkInformation;

namespace com.intuit.talredex.applications.adg.RESTGateway
{
    public class SimplerHttpClient : ISimplerHttpClient
    {

        /// <summary>
        /// TimeSpan.MinValue means HttpClient keeps its own default timeout. Any other value is
        /// assigned to each client when NewHttpClient creates it, so a change affects only later
        /// calls. HttpClient rejects zero and negative values other than an infinite timeout.
        /// </summary>
        public TimeSpan Timeout { get; set; }

        public const string JSONMediaType = "application/json";

        /// <summary>
        /// The same fixed boundary separates the parts of every multipart request.
        /// </summary>
        private const string MultipartBoundary = "gc0p4Jq0M2Yt08jU534c0p";

        /// <summary>
        /// One handler is shared by all instances and all clients. With UseCookies off, cookies
        /// from one response are never stored or sent on a later request.
        /// </summary>
        private static readonly HttpClientHandler SharedHandler = new HttpClientHandler { UseCookies = false };

        public SimplerHttpClient()
        {
            Timeout = TimeSpan.MinValue;    // Indicates HttpClient should use default Timeout
        }

        /// <summary>
        /// Returns a new dictionary holding zero entries (null or empty input) or one entry parsed
        /// from the raw header line.
        /// </summary>
        public IDictionary<string, string> getAuthHeaderAsDictionary(string authorizationHeader)
        {
            IDictionary<string, string> headers = new Dictionary<string, string>();
            getHeaderFromRawString(authorizationHeader, headers);
            return headers;
        }

        public void getHeaderFromRawString(string header, IDictionary<string, string> headers)
        {
            if (!String.IsNullOrEmpty(header))
            {
                // Splits once on ": ". For example, "Authorization: Bearer abc" gives key
                // "Authorization" and value "Bearer abc", and any later ": " stays inside the
                // value. The text must contain the separator for a second part to exist.
                string[] headerParts = header.Split(new string[] { ": " }, 2, StringSplitOptions.RemoveEmptyEntries);
                // Dictionary.Add throws ArgumentException if the key is already present.
                headers.Add(headerParts[0], headerParts[1]);
            }
        }

        /// <summary>
        /// Posts all parts as one multipart/related body and returns the checked response. Parts
        /// keep their list order, and each part's Body must be a string or a Stream.
        /// </summary>
        public HttpResponseMessage PostMultiPart(string endpoint, List<BodyPart> bodyParts, IDictionary<string, string> headers)
        {
            if (String.IsNullOrEmpty(endpoint))
            {
                throw new ArgumentNullException("endpoint");
            }

            if (null == bodyParts || 0 == bodyParts.Count)
            {
                throw new ArgumentNullException("bodyParts", "Must not be null and must have entries.");
            }

            MultipartContent multipartContent = new MultipartContent("related", MultipartBoundary);
            HttpContent content;

            foreach (BodyPart bodyPart in bodyParts)
            {
                if (bodyPart.Body is String)
                {
                    // StringContent encodes the text as UTF-8 and sets its own text/plain
                    // Content-Type, which is replaced below.
                    content = new StringContent(bodyPart.Body as String, Encoding.UTF8);
                }
                else if(bodyPart.Body is Stream)
                {
                    // StreamContent reads from the stream's current position when the request is
                    // sent.
                    content = new StreamContent(bodyPart.Body as Stream);
                }
                else
                {
                    throw new Exception("bodyPart.Body is of a type not supported.");
                }
                // The existing Content-Type is removed first so that only the part's MediaType is
                // sent. MediaTypeHeaderValue throws if MediaType is null or malformed.
                content.Headers.Remove("Content-Type");
                content.Headers.ContentType = new MediaTypeHeaderValue(bodyPart.MediaType);
                multipartContent.Add(content);
            }

            var client = NewHttpClient();
            // Headers go on the client defaults, which is safe because each call gets its own
            // client.
            addHeaders(client.DefaultRequestHeaders, headers);

            HttpResponseMessage response = null;
            try
            {
                response = client.PostAsync(endpoint, multipartContent).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }

            // This is reached only when PostAsync succeeded, because the catch handler always
            // throws. So response is never null here.
            EnsureSuccessStatusCode(response);
            return response;
        }

        /// <summary>
        /// Serializes entity to JSON, posts it through the string overload, and deserializes the
        /// response body as K. HTTP errors surface as exceptions from that overload before any
        /// deserializing happens.
        /// </summary>
        public K Post<T, K>(string endpoint, T entity, IDictionary<string, string> headers)
        {
            if (null == entity)
            {
                throw new ArgumentNullException("entity");
            }

            string requestEntityJson = JsonHelper.Serialize(entity);
            HttpResponseMessage httpResponse = Post(endpoint, requestEntityJson, headers);

            string responseStr = httpResponse.Content.ReadAsStringAsync().Result;

            K entityResult = JsonHelper.Deserialize<K>(responseStr);

            return entityResult;
        }

        /// <summary>
        /// Uses the same type for the request and the response.
        /// </summary>
        public T Post<T>(string endpoint, T entity, IDictionary<string, string> headers)
        {
            return Post<T, T>(endpoint, entity, headers);
        }

        public HttpResponseMessage Post(string endpoint, string entityJson, IDictionary<string, string> headers)
        {
            if (String.IsNullOrEmpty(endpoint))
            {
                throw new ArgumentNullException("endpoint", "Can not be null or empty");
            }

            // Whitespace-only JSON is rejected as well as null or empty JSON.
            if (String.IsNullOrWhiteSpace(entityJson))
            {
                throw new ArgumentNullException("entityJson", "Can not be null or empty");
            }

            var client = NewHttpClient();
            // Adds Accept: application/json to the caller's own dictionary when missing, so the
            // dictionary is changed after the call. Unlike Get, headers must not be null here.
            if (!headers.ContainsKey(HttpRequestHeader.Accept.ToString()))
            {
                headers.Add(HttpRequestHeader.Accept.ToString(), JSONMediaType);
            }
            addHeaders(client.DefaultRequestHeaders, headers);

            HttpResponseMessage response = null;
            try
            {
                response = client.PostAsync(endpoint, new StringContent(entityJson, Encoding.UTF8, JSONMediaType)).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }

            EnsureSuccessStatusCode(response);

            return response;
        }

        /// <summary>
        /// Sends the PUT through PutAsync, then reads the body and deserializes it as the same type
        /// that was sent.
        /// </summary>
        public T Put<T>(string uri, T entity, IDictionary<string, string> headers)
        {
            HttpResponseMessage response = PutAsync<T>(uri, entity, headers);
            string responseStr = response.Content.ReadAsStringAsync().Result;
            T entityResult = JsonHelper.Deserialize<T>(responseStr);
            return entityResult;
        }

        /// <summary>
        /// Merges queryParams into the URI's query before delegating to the plain Put.
        /// </summary>
        public T Put<T>(string uri, NameValueCollection queryParams, T entity, IDictionary<string, string> headers)
        {
            var uriParams = buildUri(uri, queryParams);
            return Put(uriParams.ToString(), entity, headers);
        }

        /// <summary>
        /// Blocks until the PUT finishes. It serializes entity to JSON, sends it, and returns the
        /// response only after EnsureSuccessStatusCode accepts it.
        /// </summary>
        public HttpResponseMessage PutAsync<T>(string uri, T entity, IDictionary<string, string> headers)
        {
            if (String.IsNullOrEmpty(uri))
            {
                throw new ArgumentNullException("uri", "Can not be null or empty");
            }

            var client = NewHttpClient();
            addHeaders(client.DefaultRequestHeaders, headers);
            string dataJson = JsonHelper.Serialize(entity);

            HttpResponseMessage response = null;
            try
            {
                response = client.PutAsync(uri, new StringContent(dataJson, Encoding.UTF8, JSONMediaType)).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }
            EnsureSuccessStatusCode(response);
            return response;
        }

        /// <summary>
        /// Each Get overload ends in the string Get below. This one builds the URI with query
        /// parameters, the Uri overloads convert to string, and the typed overloads deserialize the
        /// body.
        /// </summary>
        public T Get<T>(string uri, NameValueCollection queryParams, IDictionary<string, string> headers)
        {
            var uriParams = buildUri(uri, queryParams);
            return Get<T>(uriParams, headers);
        }

        public T Get<T>(Uri uri, IDictionary<string, string> headers)
        {
            if (null == uri)
            {
                throw new ArgumentNullException("Uri", "Can not be null");
            }
            return Get<T>(uri.ToString(), headers);
        }

        public T Get<T>(string uri, IDictionary<string, string> headers)
        {
            HttpResponseMessage response = Get(uri, headers);
            string responseStr = response.Content.ReadAsStringAsync().Result;
            T entityResult = JsonHelper.Deserialize<T>(responseStr);
            return entityResult;
        }

        public HttpResponseMessage Get(Uri uri, IDictionary<string, string> headers)
        {
            if (null == uri)
            {
                throw new ArgumentNullException("Uri", "Can not be null");
            }
            return Get(uri.ToString(), headers);
        }

        public HttpResponseMessage Get(string uri, IDictionary<string, string> headers)
        {
            if (String.IsNullOrEmpty(uri))
            {
                throw new ArgumentNullException("uri", "Can not be null or empty");
            }

            var client = NewHttpClient();

            // Null headers are allowed here, and then nothing is added.
            if (null != headers)
            {
                addHeaders(client.DefaultRequestHeaders, headers);
            }

            HttpResponseMessage response = null;
            try
            {
                response = client.GetAsync(uri).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }

            EnsureSuccessStatusCode(response);

            return response;
        }

        /// <summary>
        /// Downloads the response body into the caller's stream. Errors are raised before any bytes
        /// are written. The stream is neither rewound nor disposed.
        /// </summary>
        public void getStreamFromService(String endpoint, IDictionary<string, string> headers, Stream stream)
        {
            HttpClient client = NewHttpClient();

            addHeaders(client.DefaultRequestHeaders, headers);

            HttpResponseMessage response = null;
            try
            {
                response = client.GetAsync(endpoint).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }

            EnsureSuccessStatusCode(response);

            var task = response.Content.CopyToAsync(stream);

            // Waits for the copy so that the stream is complete when the method returns.
            task.Wait();
        }

        public void getFileFromService(String endpoint, IDictionary<string, string> headers, string filename)
        {
            
            // FileMode.Create truncates or creates the file before the request is made. If the
            // request fails, an empty file is left behind.
            using (FileStream fileStream = new FileStream(filename, FileMode.Create, FileAccess.Write))
            {
                getStreamFromService(endpoint, headers, fileStream);
            }            
        }

        /// <summary>
        /// Unlike the other verbs, uri is not checked here. A null or malformed uri fails inside
        /// HttpClient instead.
        /// </summary>
        public HttpResponseMessage Delete(string uri, IDictionary<string, string> headers)
        {
            var client = NewHttpClient();

            addHeaders(client.DefaultRequestHeaders, headers);

            HttpResponseMessage response = null;
            try
            {
                response = client.DeleteAsync(uri).Result;
            }
            catch (AggregateException ae)
            {
                HandleHttpAsyncTaskAggregateException(ae);
            }
            EnsureSuccessStatusCode(response);
            return response;
        }

        

        private HttpClient NewHttpClient()
        {
            // Passing false for disposeHandler keeps SharedHandler usable if a client is ever
            // disposed.
            HttpClient client = new HttpClient(SharedHandler, false);

            // The MinValue sentinel leaves HttpClient's default timeout in place.
            if (Timeout != TimeSpan.MinValue)
            {
                client.Timeout = Timeout;
            }

            return client;
        }

        private void addHeaders(HttpRequestHeaders httpRequestHeaders, IDictionary<string, string> headers)
        {
            if (headers == null || !headers.Any())
                return;
            foreach (KeyValuePair<string, string> header in headers)
            {
                // HttpRequestHeaders.Add validates names and values, and throws on content headers
                // such as Content-Type, which belong on HttpContent.
                httpRequestHeaders.Add(header.Key, header.Value);
            }
        }

        /// <summary>
        /// Builds the standard header set: the parsed authorization line, the offering id, the
        /// local IPv4 address and a transaction id. A raw header whose name matches one of the
        /// added keys makes Add throw.
        /// </summary>
        public IDictionary<string, string> getIntuitStandardAuthHeader(string authorizationHeader, string appId)
        {
            var headers = getAuthHeaderAsDictionary(authorizationHeader);
            headers.Add("intuit_offeringid", appId);
            headers.Add("intuit_originatingip", LocalIPAddress());
            // Each call generates a new GUID, so each request built from these headers has a
            // distinct transaction id.
            headers.Add("intuit_tid", Guid.NewGuid().ToString());
            return headers;
        }


        /// <summary>
        /// Always throws. A single TaskCanceledException, which is how HttpClient reports its
        /// timeout, becomes a TimeoutException. Any other single inner exception is rethrown
        /// unwrapped. Several inner exceptions leave the AggregateException intact.
        /// </summary>
        private void HandleHttpAsyncTaskAggregateException(AggregateException ae)
        {
            if (ae.InnerExceptions.Count == 1)
            {
                if (ae.InnerException is TaskCanceledException)
                {
                    throw new TimeoutException("Task calling server failed.  Most likely due to a timeout.", ae.InnerException);
                }
                else
                {
                    throw ae.InnerException;
                }
            }
            else
            {
                throw ae;
            }
        }
        /// <summary>
        /// Returns quietly for 2xx statuses. Otherwise it reads the body and throws a typed
        /// exception. The specific codes are tested before the ranges, so 503 yields
        /// ServiceUnavailableException rather than RequestServerException, and 429 falls through to
        /// RequestClientException.
        /// </summary>
        private void EnsureSuccessStatusCode(HttpResponseMessage responseMessage)
        {
            if (!responseMessage.IsSuccessStatusCode)
            {
                String responseBody = String.Empty;

                if (responseMessage.Content != null)
                {
                    // The body is read so that the exception carries the server's error message.
                    responseBody = responseMessage.Content.ReadAsStringAsync().Result;
                }

                if (responseMessage.StatusCode == System.Net.HttpStatusCode.Unauthorized)
                {
                    throw new UnauthorizedException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else if (responseMessage.StatusCode == System.Net.HttpStatusCode.NotFound)
                {
                    throw new NotFoundException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else if (responseMessage.StatusCode == System.Net.HttpStatusCode.RequestEntityTooLarge)
                {
                    throw new EntityTooLargeException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else if (responseMessage.StatusCode == HttpStatusCode.ServiceUnavailable)
                {
                    throw new ServiceUnavailableException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else if ((int)responseMessage.StatusCode >= 400 && (int)responseMessage.StatusCode < 500)
                {
                    throw new RequestClientException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else if ((int)responseMessage.StatusCode >= 500 && (int)responseMessage.StatusCode < 600)
                {
                    throw new RequestServerException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
                else
                {
                    // This catches non-success codes outside 400–599, such as an unfollowed 3xx.
                    throw new HttpClientRequestException(responseMessage.StatusCode, responseMessage.ReasonPhrase, responseBody);
                }
            }
        }

        private Uri buildUri(string url, NameValueCollection queryParamsIn)
        {
            if (string.IsNullOrEmpty(url))
            {
                throw new ArgumentNullException("URL");
            }
            UriBuilder uriBuilder = new UriBuilder(url);
            // ParseQueryString returns a collection whose ToString produces a URL-encoded
            // "a=1&b=2" string.
            NameValueCollection parameters = HttpUtility.ParseQueryString(string.Empty);

            if (null != queryParamsIn && queryParamsIn.Count != 0)
            {
                foreach (var paramName in queryParamsIn.Keys)
                {
                    // Parameters with empty names are dropped.
                    if (!string.IsNullOrEmpty(paramName.ToString()))
                    {
                        // The indexer joins multiple values of one key with commas, so they are
                        // sent as a single value.
                        parameters[paramName.ToString()] = queryParamsIn[paramName.ToString()];
                    }
                }

                // Include both the base URI and the query parameters
                string queryString = parameters.ToString();
                // When no parameters are supplied, this line is skipped and any query already in
                // url is kept.
                uriBuilder.Query = queryString;
            }

            return uriBuilder.Uri;
        }

        /// <summary>
        /// Returns the first IPv4 address of this host, or an empty string if it has none. Any DNS
        /// failure gives the loopback address instead.
        /// </summary>
        private string LocalIPAddress()
        {
            string localIP = string.Empty;

            try
            {

                var addresses = Dns.GetHostAddresses(Dns.GetHostName());
                foreach (var ip in addresses)
                {
                    if (ip.AddressFamily == AddressFamily.InterNetwork)
                    {
                        localIP = ip.ToString();
                        break;
                    }
                }
            }
            catch
            {
                localIP = "127.0.0.1";
            }
            return localIP;
        }

        private static readonly ILog _Logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Returns the first value of a response header, or null when it is absent, because
        /// GetValues throws in that case and the catch logs it. Content headers such as
        /// Content-Type are kept on Content.Headers, so they are not found here.
        /// </summary>
        public string GetResponseHeader(HttpResponseMessage httpResponse, String headerName)
        {
            try
            {
                IEnumerable<string> headerValues = httpResponse.Headers.GetValues(headerName);
                return headerValues.FirstOrDefault();
            }
            catch (Exception e)
            {
                _Logger.Error(e.StackTrace);
                return null;
            }
        }
    }
}
