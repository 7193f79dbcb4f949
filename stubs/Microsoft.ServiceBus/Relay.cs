// Stand-in for the relay part of WindowsAzure.ServiceBus (Microsoft.ServiceBus): the service
// address of a namespace is the namespace itself on this machine (a namespace such as
// "127.0.0.1:9351" serves http://127.0.0.1:9351/<path>), and the relay binding is a plain WCF web
// binding, so a WebServiceHost on it listens there itself. Token providers hand out the token
// they are made with (or that their subclass fetches); nothing on this machine checks them.
using System;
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
}
