/*
 * HTTP client that turns plain URIs or typed service-model messages into requests, runs them
 * through a chain of interceptors and returns the raw response or a JSON-decoded result. Every
 * verb overload goes through CreateRequest, which resolves relative URIs against the configured
 * base, allows only http and https, and asks for JSON; the request then goes to Send. Send passes
 * the request through the interceptors and sends it, then lets each interceptor inspect or replace
 * the response with a chance to resend. It throws HttpException for any final status outside 2xx.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading.Tasks;
using PortalService.ServiceModel.Interfaces;
using System.Linq;

namespace cytelor.Http
{
    public class HttpClient : IHttpClient
    {
        /// <summary>
        /// Called once per request, so each send starts from a fresh request object.
        /// </summary>
        private readonly Func<IHttpRequest> requestFactory;
        private readonly IHttpUtility util;
        private readonly IServiceModelHandler service;
        private readonly IPortalConfig config;

        /// <summary>
        /// Order is significant: requests pass through this list from last to first, and responses
        /// from first to last.
        /// </summary>
        public List<IHttpInterceptor> Interceptors { get; private set; }

        public HttpClient(Func<IHttpRequest> requestFactory, IHttpUtility util, IServiceModelHandler service, IPortalConfig config)
        {
            this.requestFactory = requestFactory;
            this.util = util;
            this.service = service;   
            this.config = config;
            Interceptors = new List<IHttpInterceptor>();
        }

        public IHttpResponse Get(string uri)
        {
            return Send(CreateRequest("GET", uri));
        }

        /// <summary>
        /// An empty parameter set leaves the uri untouched; otherwise the encoded pairs follow a
        /// "?", so "items" with a=1 becomes "items?a=1".
        /// </summary>
        public IHttpResponse Get(string uri, UrlEncodedContent parameters)
        {
            string param = parameters.ToString();
            if(param != String.Empty) {
                uri += "?" + param;
            }
            
            return Get(uri);
        }

        public IHttpResponse Get(IGet request)
        {
            return Send(CreateRequest("GET", request));
        }

        public T Get<T>(IGet<T> request)
        {
            return Send<T>(CreateRequest("GET", request));
        }

        public List<T> Get<T>(IGet<List<T>> request, ODataQuery<T> query)
        {
            var httpRequest = CreateRequest("GET", request);

            var odataString = query.ToString();
            if(!string.IsNullOrEmpty(odataString)) {
                // GetLeftPart with UriPartial.Path keeps scheme, host and path but drops the query
                // and fragment; the query is added back below.
                var requestUri = httpRequest.Uri.GetLeftPart(UriPartial.Path);
                requestUri = requestUri + "?";
                if (!string.IsNullOrEmpty(httpRequest.Uri.Query)) {
                    requestUri = requestUri + httpRequest.Uri.Query.TrimStart('?') + "&";
                }

                requestUri += odataString;

                httpRequest.Uri = new Uri(requestUri);
            }

            return this.Send<List<T>>(httpRequest);
        }
        
        public IHttpResponse Post(string uri, IHttpContent content)
        {
            return Send(CreateRequest("POST", uri, content));
        }

        public IHttpResponse Post(IPost request)
        {                                       
            return Send(CreateRequest("POST", request, GetContent(request)));
        }

        public T Post<T>(IPost<T> request)
        {                       
            return Send<T>(CreateRequest("POST", request, GetContent(request)));
        }

        public IHttpResponse Post(IPost request, IHttpContent content)
        {
            return Send(CreateRequest("POST", request, content));
        }

        public T Post<T>(IPost<T> request, IHttpContent content)
        {
            return Send<T>(CreateRequest("POST", request, content));
        }

        public IHttpResponse Put(string uri, IHttpContent content)
        {
            return Send(CreateRequest("PUT", uri, content));
        }

        public IHttpResponse Put(IPut request)
        {
            return Send(CreateRequest("PUT", request, GetContent(request)));
        }

        public T Put<T>(IPut<T> request)
        {
            return Send<T>(CreateRequest("PUT", request, GetContent(request)));
        }

        public IHttpResponse Put(IPut request, IHttpContent content)
        {
            return Send(CreateRequest("PUT", request, content));
        }

        public T Put<T>(IPut<T> request, IHttpContent content)
        {
            return Send<T>(CreateRequest("PUT", request, content));
        }

        public IHttpResponse Patch(string uri, IHttpContent content)
        {
            return Send(CreateRequest("PATCH", uri, content));
        }

        public IHttpResponse Patch(IPatch request)
        {
            return Send(CreateRequest("PATCH", request, GetContent(request)));
        }

        public T Patch<T>(IPatch<T> request)
        {
            return Send<T>(CreateRequest("PATCH", request, GetContent(request)));
        }

        public IHttpResponse Patch(IPatch request, IHttpContent content)
        {
            return Send(CreateRequest("PATCH", request, content));
        }

        public T Patch<T>(IPatch<T> request, IHttpContent content)
        {
            return Send<T>(CreateRequest("PATCH", request, content));
        }

        public IHttpResponse Delete(string uri)
        {
            return Send(CreateRequest("DELETE", uri));
        }

        public IHttpResponse Delete(string uri, UrlEncodedContent parameters)
        {
            string param = parameters.ToString();
            if(param != String.Empty) {
                uri += "?" + param;
            }

            return Delete(uri);
        }

        public IHttpResponse Delete(IDelete request)
        {
            return Send(CreateRequest("DELETE", request, null));
        }

        public T Delete<T>(IDelete<T> request)
        {
            return Send<T>(CreateRequest("DELETE", request));
        }

        public Uri ResolveUri(Uri relativeOrAbsoluteUri)
        {
            // resolve relative uris against the base uri
            if (!relativeOrAbsoluteUri.IsAbsoluteUri)
            {
                if (config.BaseUri == null)
                    throw new InvalidOperationException("The base uri must be set in order to use relative uris.");

                return new Uri(config.BaseUri, relativeOrAbsoluteUri);
            }
            
            return relativeOrAbsoluteUri;
        }

        private Uri ValidateUri(Uri uri)
        {            
            // Rejects every other scheme, such as file or ftp, before a request is built.
            if(uri.Scheme != Uri.UriSchemeHttp && uri.Scheme != Uri.UriSchemeHttps)
            {
                throw new InvalidOperationException(string.Format("Uri scheme '{0}' is invalid. Must be '{1}' or '{2}'.", uri.Scheme, Uri.UriSchemeHttp, Uri.UriSchemeHttps));
            }

            return uri;
        }

        /// <summary>
        /// The method, uri, body and Accept header are all set here, before any interceptor runs in
        /// Send.
        /// </summary>
        private IHttpRequest CreateRequest(string method, Uri uri, IHttpContent content = null)
        {
            var request = requestFactory();                        
            request.Method = method;
            request.Uri = ValidateUri(ResolveUri(uri));
            request.Body = content;

            // set this by default
            request.Headers.Add("Accept", "application/json");
            
            return request;
        }

        private IHttpRequest CreateRequest(string method, string uri, IHttpContent content = null)
        {            
            // A path ("/me/...") is relative: Mono would read it as an absolute file URI.
            return CreateRequest(method, new Uri(uri, uri.StartsWith("/") ? UriKind.Relative : UriKind.RelativeOrAbsolute), content);
        }

        /// <summary>
        /// For GET, the message's fields become the query string and only the content passed in is
        /// used as the body; other verbs send just that content. The contract for the message type
        /// is attached to the request.
        /// </summary>
        private IHttpRequest CreateRequest(string method, IMessage message, IHttpContent content = null)
        {
            var uri = service.CreateUri(message).ToString();

            if (method == "GET")
            {                
                var contractParams = service.GetUrlEncodedBody(message).ToString();
                if(contractParams != String.Empty) {
                    uri += "?" + contractParams;
                }   
            }

            var request = CreateRequest(method, uri, content);
            request.Contract = service.GetContract(message.GetType());

            return request;
        }

        private IHttpContent GetContent(IMessage message)
        {                        
            // A message sent with generated content must carry HttpContractAttribute, because
            // First throws InvalidOperationException when it is missing. Its MediaType picks
            // url-encoded or JSON content, and any other value throws NotSupportedException.
            var attribute = message.GetType().GetCustomAttributes(typeof(HttpContractAttribute), false).First() as HttpContractAttribute;
            
            switch(attribute.MediaType)
            {
                case ContentType.UrlEncoded:
                    return service.GetUrlEncodedBody(message);
                case ContentType.Json:
                    return new JsonContent(service.GetBody(message));
                default:
                    throw new NotSupportedException(string.Format("Content type '{0}' not supported.", attribute.MediaType));
            }
        }

        /// <summary>
        /// Level -1 matches no interceptor index, so a normal send runs every response interceptor
        /// and the status check.
        /// </summary>
        private IHttpResponse Send(IHttpRequest request)
        {
            return Send(request, -1);
        }

        /// <summary>
        /// Reads the whole body into memory, converts it to a string and JSON-decodes it; both the
        /// stream and the response are disposed before returning.
        /// </summary>
        private T Send<T>(IHttpRequest request)
        {
            using (var response = Send(request))
            {                
                using (var ms = new MemoryStream())
                {
                    response.ReadTo(ms);

                    return util.JsonDecode<T>(util.GetString(ms.ToArray()));
                }
            }
        }
        
        private IHttpResponse Send(IHttpRequest request, int level)
        {
            // Runs from the last interceptor to the first, each one receiving the request the
            // previous one returned.
            for (int x = Interceptors.Count - 1; x > -1; x--)
                request = Interceptors[x].HandleRequest(request);                        

            var response = request.Send();

            for (int i = 0; i < Interceptors.Count; ++i) {

                // A resend made by interceptor i stops here, so only interceptors before i see its
                // response, and interceptor i gets it back without the status check.
                if (i == level)
                    return response;

                var rsp = response;

                // The delegate lets an interceptor retry: it disposes the current response and
                // sends the same intercepted request again, passing i as the level.
                response = Interceptors[i].HandleResponse(response, delegate()
                {
                    rsp.Dispose();

                    // Runs the resend on a task and blocks on Result, so the interceptor receives
                    // the new response synchronously.
                    return Task.Factory.StartNew(() => Send(request, i)).Result;
                });
            }

            // Dividing by 100 and flooring leaves the hundreds digit: 204 gives 2 and is returned,
            // while 404 gives 4 and throws with the response attached.
            if (Math.Floor((double)response.StatusCode / 100) == 2) {
                return response;
            }
            else {
                throw new HttpException(response);
            }
        }
    }
}
