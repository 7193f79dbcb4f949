// Stand-in for Spring.NET's Spring.Rest (not served): the REST client template with the calls 016
// makes. Each call expands the URI template, writes the body with the first converter that takes
// it, lets the before-interceptors add headers, sends it, hands an error status to the error
// handler and reads the body with the first converter that takes the asked-for type.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Spring.Http;
using Spring.Http.Client;
using Spring.Http.Client.Interceptor;
using Spring.Http.Converters;
using Spring.Rest.Client.Support;

namespace Spring.Rest.Client
{
    [Serializable]
    public class RestClientException : Exception
    {
        public RestClientException(string message) : base(message) { }
    }

    /// <summary>An error status that the default error handler turned into an exception.</summary>
    [Serializable]
    public class HttpResponseException : RestClientException
    {
        public HttpResponseException(HttpStatusCode statusCode, string statusDescription)
            : base((int)statusCode + " " + statusDescription)
        {
            StatusCode = statusCode;
        }

        public HttpStatusCode StatusCode { get; private set; }
    }

    public interface IResponseErrorHandler
    {
        bool HasError(Uri requestUri, HttpMethod requestMethod, IClientHttpResponse response);
        void HandleError(Uri requestUri, HttpMethod requestMethod, IClientHttpResponse response);
    }

    public interface IRestOperations
    {
        T GetForObject<T>(string url, IDictionary<string, object> uriVariables) where T : class;
        T PostForObject<T>(string url, object request, params object[] uriVariables) where T : class;
        void Put(string url, object request, params object[] uriVariables);
        HttpResponseMessage<T> Exchange<T>(string url, HttpMethod method, HttpEntity requestEntity, params object[] uriVariables) where T : class;
        HttpResponseMessage<T> Exchange<T>(string url, HttpMethod method, HttpEntity requestEntity, IDictionary<string, object> uriVariables) where T : class;
        void Delete(string url, IDictionary<string, object> uriVariables);
    }

    public class RestTemplate : IRestOperations
    {
        public RestTemplate()
        {
            MessageConverters = new List<IHttpMessageConverter>();
            RequestInterceptors = new List<IClientHttpRequestInterceptor>();
            ErrorHandler = new DefaultResponseErrorHandler();
        }

        /// <summary>Relative URLs are taken from here, which ends with a slash.</summary>
        public RestTemplate(string baseAddress) : this()
        {
            BaseAddress = new Uri(baseAddress);
        }

        public Uri BaseAddress { get; set; }
        public IList<IHttpMessageConverter> MessageConverters { get; set; }
        public IList<IClientHttpRequestInterceptor> RequestInterceptors { get; set; }
        public IResponseErrorHandler ErrorHandler { get; set; }

        public T GetForObject<T>(string url, IDictionary<string, object> uriVariables) where T : class
        {
            return Execute<T>(Expand(url, uriVariables), HttpMethod.GET, null, true).Body;
        }

        public T PostForObject<T>(string url, object request, params object[] uriVariables) where T : class
        {
            return Execute<T>(Expand(url, uriVariables), HttpMethod.POST, request, true).Body;
        }

        public void Put(string url, object request, params object[] uriVariables)
        {
            Execute<object>(Expand(url, uriVariables), HttpMethod.PUT, request, false);
        }

        public HttpResponseMessage<T> Exchange<T>(string url, HttpMethod method, HttpEntity requestEntity, params object[] uriVariables) where T : class
        {
            return Execute<T>(Expand(url, uriVariables), method, requestEntity, true);
        }

        public HttpResponseMessage<T> Exchange<T>(string url, HttpMethod method, HttpEntity requestEntity, IDictionary<string, object> uriVariables) where T : class
        {
            return Execute<T>(Expand(url, uriVariables), method, requestEntity, true);
        }

        public void Delete(string url, IDictionary<string, object> uriVariables)
        {
            Execute<object>(Expand(url, uriVariables), HttpMethod.DELETE, null, false);
        }

        private static string Expand(string url, IDictionary<string, object> variables)
        {
            return Regex.Replace(url, @"\{([^}]+)\}", m => Uri.EscapeDataString(Convert.ToString(variables[m.Groups[1].Value])));
        }

        private static string Expand(string url, object[] variables)
        {
            int next = 0;
            return Regex.Replace(url, @"\{([^}]+)\}", m => Uri.EscapeDataString(Convert.ToString(variables[next++])));
        }

        private HttpResponseMessage<T> Execute<T>(string url, HttpMethod method, object request, bool readBody) where T : class
        {
            Uri uri = BaseAddress == null ? new Uri(url) : new Uri(BaseAddress, url);
            var httpRequest = new WebClientHttpRequest((HttpWebRequest)WebRequest.Create(uri), method);

            HttpEntity entity = request as HttpEntity ?? new HttpEntity(request);
            httpRequest.Headers.Add(entity.Headers);
            if (readBody)
                httpRequest.Headers["Accept"] = string.Join(", ", MessageConverters.Where(c => c.CanRead(typeof(T), null))
                    .SelectMany(c => c.SupportedMediaTypes).Select(m => m.ToString()).Distinct());
            if (entity.Body != null)
            {
                IHttpMessageConverter writer = MessageConverters.FirstOrDefault(c => c.CanWrite(entity.Body.GetType(), entity.Headers.ContentType));
                if (writer == null)
                    throw new RestClientException("No message converter writes " + entity.Body.GetType());
                writer.Write(entity.Body, entity.Headers.ContentType, httpRequest);
            }

            foreach (IClientHttpRequestBeforeInterceptor interceptor in RequestInterceptors.OfType<IClientHttpRequestBeforeInterceptor>().ToList())
                interceptor.BeforeExecute(httpRequest);

            using (IClientHttpResponse response = httpRequest.Execute())
            {
                if (ErrorHandler != null && ErrorHandler.HasError(uri, method, response))
                    ErrorHandler.HandleError(uri, method, response);

                T body = null;
                if (readBody && response.Body.Length > 0)
                {
                    IHttpMessageConverter reader = MessageConverters.FirstOrDefault(c => c.CanRead(typeof(T), response.Headers.ContentType));
                    if (reader == null)
                        throw new RestClientException("No message converter reads " + typeof(T) + " from " + response.Headers.ContentType);
                    body = reader.Read<T>(response);
                }
                return new HttpResponseMessage<T>(body, response.Headers, response.StatusCode, response.StatusDescription);
            }
        }
    }
}

namespace Spring.Rest.Client.Support
{
    /// <summary>Every 4xx and 5xx status is an error; HandleError throws HttpResponseException.</summary>
    public class DefaultResponseErrorHandler : IResponseErrorHandler
    {
        public virtual bool HasError(Uri requestUri, HttpMethod requestMethod, IClientHttpResponse response)
        {
            return (int)response.StatusCode >= 400;
        }

        public virtual void HandleError(Uri requestUri, HttpMethod requestMethod, IClientHttpResponse response)
        {
            throw new HttpResponseException(response.StatusCode, response.StatusDescription);
        }
    }
}
