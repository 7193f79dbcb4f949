// Stand-in for Nancy.Hosting.Wcf (not served): one WCF operation that takes every method and path
// under the endpoint, turns the request into a Nancy request, runs it through the engine of the
// bootstrapper it was given and writes Nancy's answer back (status, headers, body).
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Web;
using Nancy.Bootstrapper;
using Nancy.IO;

namespace Nancy.Hosting.Wcf
{
    [ServiceContract]
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class NancyWcfGenericService
    {
        private readonly INancyEngine engine;

        public NancyWcfGenericService(INancyBootstrapper bootstrapper)
        {
            bootstrapper.Initialise();
            engine = bootstrapper.GetEngine();
        }

        [OperationContract]
        [WebInvoke(UriTemplate = "*", Method = "*")]
        public Stream HandleRequests(Stream requestBody)
        {
            var context = WebOperationContext.Current;
            var incoming = context.IncomingRequest;
            var uri = incoming.UriTemplateMatch.RequestUri;
            var baseUri = incoming.UriTemplateMatch.BaseUri;

            var basePath = baseUri.AbsolutePath.TrimEnd('/');
            var path = uri.AbsolutePath.Substring(Math.Min(basePath.Length, uri.AbsolutePath.Length));
            var url = new Url
            {
                Scheme = uri.Scheme,
                HostName = uri.Host,
                Port = uri.Port,
                BasePath = basePath,
                Path = path.Length == 0 ? "/" : path,
                Query = uri.Query
            };
            var headers = incoming.Headers.AllKeys.ToDictionary(k => k, k => (System.Collections.Generic.IEnumerable<string>)new[] { incoming.Headers[k] });
            var body = new MemoryStream();
            if (requestBody != null)
                requestBody.CopyTo(body);
            body.Position = 0;
            var request = new Request(incoming.Method, url, RequestStream.FromStream(body, body.Length, true), headers);

            using (var nancyContext = engine.HandleRequest(request))
            {
                var response = nancyContext.Response;
                var outgoing = context.OutgoingResponse;
                outgoing.StatusCode = (System.Net.HttpStatusCode)(int)response.StatusCode;
                if (!string.IsNullOrEmpty(response.ReasonPhrase))
                    outgoing.StatusDescription = response.ReasonPhrase;
                outgoing.ContentType = response.ContentType;
                foreach (var header in response.Headers)
                    outgoing.Headers[header.Key] = header.Value;
                foreach (var cookie in response.Cookies)
                    outgoing.Headers.Add(HttpResponseHeader.SetCookie, cookie.ToString());

                var output = new MemoryStream();
                response.Contents(output);
                return new MemoryStream(output.ToArray());
            }
        }
    }
}
