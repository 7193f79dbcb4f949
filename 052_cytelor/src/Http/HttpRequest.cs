/*
 * Describes a request and sends it with HttpWebRequest. Send copies the method, URI and headers
 * onto a new web request, writes the body if there is one, then waits for the response. Error
 * statuses that still carry a response are returned like successes rather than thrown. The result
 * comes from the injected factory and receives the open response stream, a copy of the headers,
 * the status code and a link back to this request.
 */
using PortalService.ServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace cytelor.Http
{
    public class HttpRequest : IHttpRequest
    {
        /// <summary>
        /// Called once per Send to create the response object that gets filled in.
        /// </summary>
        private readonly Func<IHttpResponse> responseFactory;

        private Uri uri;

        public string Method { get; set; }

        public Uri Uri
        {
            get { return uri; }
            set
            {
                // Only http and https are accepted; an ftp URI throws here, at assignment, rather
                // than at Send.
                if (value.Scheme != Uri.UriSchemeHttp && value.Scheme != Uri.UriSchemeHttps)
                    throw new InvalidOperationException(string.Format("Invalid uri scheme '{0}'. Must be 'http' or 'https'.", value.Scheme));

                uri = value;
            }
        }

        public IDictionary<string, string> Headers { get; set; }

        public IHttpContent Body { get; set; }

        public IHttpContract Contract { get; set; }

        public HttpRequest(Func<IHttpResponse> responseFactory)
        {
            this.responseFactory = responseFactory;

            Headers = new Dictionary<string, string>();
        }

        public IHttpResponse Send()
        {
            HttpWebResponse response;
            var request = (HttpWebRequest)WebRequest.Create(Uri);
            // -1 is an infinite timeout, so Send waits as long as the server takes.
            request.Timeout = -1;
            request.Method = Method;

            // Restricted headers such as Accept cannot go through request.Headers, so they are set
            // by reflection on the property of the same name. The key without its hyphens must
            // equal that property name.
            foreach (var header in Headers)
                if (WebHeaderCollection.IsRestricted(header.Key))
                    request.GetType()
                        .GetProperty(header.Key.Replace("-", ""))
                        .SetValue(request, header.Value, null);
                else
                    request.Headers.Set(header.Key, header.Value);

            // The body is written before GetResponse, because the request stream has to be filled
            // before the response is requested.
            if (Body != null)
                Body.WriteTo(request);

            try
            {
                response = (HttpWebResponse)request.GetResponse();
            }
            catch (WebException x)
            {
                // With no response, as on a failed connection, the exception is rethrown; a 404 or
                // 500 keeps its response and continues below.
                if (x.Response == null)
                    throw;
                else
                    response = (HttpWebResponse)x.Response;
            }
            
            var output = responseFactory();
            // The stream is still open; reading and disposing it is left to the response object.
            output.Body = response.GetResponseStream();
            output.Headers = response.Headers.AllKeys.ToDictionary(x => x, x => response.Headers[x]);
            output.Request = this;
            output.StatusCode = response.StatusCode;

            return output;           
        }
    }
}
