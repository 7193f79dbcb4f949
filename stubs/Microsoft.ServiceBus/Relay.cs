// Stand-in for the relay part of WindowsAzure.ServiceBus (Microsoft.ServiceBus): the service
// address of a namespace is the namespace itself on this machine (a namespace such as
// "127.0.0.1:9351" serves http://127.0.0.1:9351/<path>), and the relay binding is a plain WCF web
// binding behind a front door: an HttpListener on the relay address hands each call to the
// WebServiceHost's listener on a free port and its answer back (Mono's WCF HTTP channel leaves
// methods other than GET/POST/PUT/DELETE/OPTIONS, such as PATCH, unanswered: those reach it as POST
// with the method in X-HTTP-Method-Override, the header Nancy takes the method from). Token
// providers hand out the token they are made with (or that their subclass fetches); nothing on
// this machine checks them.
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace Microsoft.ServiceBus
{
    public static class ServiceBusEnvironment
    {
        /// <summary>"https"/"http" give an http address (no TLS here); other schemes are kept.</summary>
        public static Uri CreateServiceUri(string scheme, string serviceNamespace, string servicePath)
        {
            if (scheme == "https") scheme = "http";
            return new Uri(scheme + "://" + serviceNamespace + "/" + (servicePath ?? "").TrimStart('/'));
        }
    }

    /// <summary>
    /// WebHttpBinding whose messages are all raw: Mono's WebServiceHost only passes a request body
    /// to a Stream operation with a Raw content-type mapper.
    /// </summary>
    public class WebHttpRelayBinding : System.ServiceModel.WebHttpBinding
    {
        public WebHttpRelayBinding()
        {
            ContentTypeMapper = new RawMapper();
        }

        /// <summary>The relay's front door first: the WCF listener itself moves behind it.</summary>
        public override BindingElementCollection CreateBindingElements()
        {
            var elements = base.CreateBindingElements();
            elements.Insert(0, new RelayFrontElement());
            return elements;
        }

        private class RawMapper : System.ServiceModel.Channels.WebContentTypeMapper
        {
            public override System.ServiceModel.Channels.WebContentFormat GetMessageFormatForContentType(string contentType)
            {
                return System.ServiceModel.Channels.WebContentFormat.Raw;
            }
        }
    }

    public abstract class EndpointBehaviorBase : IEndpointBehavior
    {
        public virtual void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters) { }
        public virtual void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime) { }
        public virtual void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher) { }
        public virtual void Validate(ServiceEndpoint endpoint) { }
    }

    /// <summary>Carries the listener's token provider.</summary>
    public class TransportClientEndpointBehavior : EndpointBehaviorBase
    {
        public TransportClientEndpointBehavior(TokenProvider tokenProvider)
        {
            TokenProvider = tokenProvider;
        }

        public TokenProvider TokenProvider { get; set; }
    }

    /// <summary>Online when the endpoint's listener has opened; Offline when it faults.</summary>
    public class ConnectionStatusBehavior : EndpointBehaviorBase
    {
        public event EventHandler Online;
        public event EventHandler Offline;

        public override void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
        {
            var dispatcher = endpointDispatcher.ChannelDispatcher;
            dispatcher.Opened += (s, e) => Online?.Invoke(this, EventArgs.Empty);
            dispatcher.Faulted += (s, e) => Offline?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>Puts the endpoint's listener on a free port behind a <see cref="RelayFront"/> on the relay address.</summary>
    internal class RelayFrontElement : BindingElement
    {
        public override BindingElement Clone() => new RelayFrontElement();

        public override T GetProperty<T>(BindingContext context) => context.GetInnerProperty<T>();

        public override bool CanBuildChannelListener<TChannel>(BindingContext context) => context.CanBuildInnerChannelListener<TChannel>();

        public override IChannelListener<TChannel> BuildChannelListener<TChannel>(BindingContext context)
        {
            var address = new Uri(context.ListenUriBaseAddress, context.ListenUriRelativeAddress ?? "");
            var port = new TcpListener(IPAddress.Loopback, 0);
            port.Start();
            var inner = new UriBuilder(address) { Host = "127.0.0.1", Port = ((IPEndPoint)port.LocalEndpoint).Port }.Uri;
            port.Stop();
            context.ListenUriBaseAddress = inner;
            context.ListenUriRelativeAddress = "";
            var listener = context.BuildInnerChannelListener<TChannel>();
            var front = new RelayFront(address, inner);
            listener.Opened += (s, e) => front.Start();
            listener.Closed += (s, e) => front.Stop();
            listener.Faulted += (s, e) => front.Stop();
            return listener;
        }
    }

    /// <summary>The relay's front door: passes each call on the relay address to the listener behind it and its answer back.</summary>
    internal class RelayFront
    {
        private static readonly string[] WcfMethods = { "GET", "POST", "PUT", "DELETE", "OPTIONS" };
        private static readonly string[] Skipped = { "Content-Length", "Transfer-Encoding", "Connection", "Keep-Alive", "Server", "Date" };
        private readonly HttpListener listener = new HttpListener();
        private readonly int innerPort;

        public RelayFront(Uri address, Uri inner)
        {
            listener.Prefixes.Add(address.GetLeftPart(UriPartial.Path).TrimEnd('/') + "/");
            innerPort = inner.Port;
        }

        public void Start()
        {
            listener.Start();
            listener.BeginGetContext(OnContext, null);
        }

        public void Stop()
        {
            try { listener.Close(); } catch (ObjectDisposedException) { }
        }

        private void OnContext(IAsyncResult result)
        {
            HttpListenerContext context;
            try
            {
                context = listener.EndGetContext(result);
                listener.BeginGetContext(OnContext, null);
            }
            catch (Exception ex) when (ex is HttpListenerException || ex is ObjectDisposedException || ex is InvalidOperationException)
            {
                return;
            }
            try { Forward(context); }
            catch (Exception) { context.Response.Abort(); }
        }

        private void Forward(HttpListenerContext context)
        {
            var incoming = context.Request;
            var request = (HttpWebRequest)WebRequest.Create(new UriBuilder(incoming.Url) { Host = "127.0.0.1", Port = innerPort }.Uri);
            request.Proxy = null;
            request.AllowAutoRedirect = false;
            request.Timeout = System.Threading.Timeout.Infinite;
            request.ServicePoint.ConnectionLimit = int.MaxValue;
            request.ServicePoint.Expect100Continue = false;
            request.Method = WcfMethods.Contains(incoming.HttpMethod) ? incoming.HttpMethod : "POST";
            foreach (string name in incoming.Headers)
                if (!WebHeaderCollection.IsRestricted(name)) request.Headers[name] = incoming.Headers[name];
            if (request.Method != incoming.HttpMethod) request.Headers["X-HTTP-Method-Override"] = incoming.HttpMethod;
            request.Accept = incoming.Headers["Accept"];
            request.UserAgent = incoming.UserAgent;
            // Mono's channel fails on a body without a content type.
            request.ContentType = incoming.ContentType ?? (request.Method == "POST" || request.Method == "PUT" ? "application/octet-stream" : null);
            if (request.Method == "POST" || request.Method == "PUT" || (incoming.HasEntityBody && request.Method != "GET"))
                using (var body = request.GetRequestStream()) incoming.InputStream.CopyTo(body);

            HttpWebResponse answer;
            try { answer = (HttpWebResponse)request.GetResponse(); }
            catch (WebException ex) when (ex.Response != null) { answer = (HttpWebResponse)ex.Response; }
            using (answer)
            using (var response = context.Response)
            {
                response.StatusCode = (int)answer.StatusCode;
                if (!string.IsNullOrEmpty(answer.StatusDescription)) response.StatusDescription = answer.StatusDescription;
                foreach (string name in answer.Headers)
                    if (name == "Content-Type") response.ContentType = answer.ContentType;
                    else if (!Skipped.Contains(name)) response.Headers[name] = answer.Headers[name];
                using (var body = answer.GetResponseStream()) body.CopyTo(response.OutputStream);
            }
        }
    }
}
