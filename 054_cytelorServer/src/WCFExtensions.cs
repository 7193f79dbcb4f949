/*
 * Builds WCF service hosts whose single endpoint listens at the given address over NetTcp with
 * transport security. It can also attach UDP discovery announcements so clients can find the
 * service on the network.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using System.ServiceModel.Description;
using System.ServiceModel.Channels;

namespace cytelor.Server
{
    public static class WCFExtensions
    {
        public enum BindingType
        {
            BasicHttpBinding,
            WSDualHttpBinding
        }

        public static ServiceHost CreateServiceHost(string uri, Type BehaviorClass, Type ContractInterface)
        {
            Uri URI = new Uri(uri);
            ServiceHost host = new ServiceHost(BehaviorClass, new Uri[] { URI });

            NetTcpBinding binding = new NetTcpBinding();
            // Transport mode secures the TCP channel itself. The message credential setting only
            // applies under message security.
            binding.Security.Mode = SecurityMode.Transport;
            binding.Security.Message.ClientCredentialType = MessageCredentialType.None;

            // The endpoint uses the base address itself, so the contract is served at exactly the
            // given URI.
            host.AddServiceEndpoint(ContractInterface, binding, URI);
            return host;
        }

        /// <summary>
        /// Returns the same host so calls can be chained. It has to run before the host is opened,
        /// because behaviors are applied when the host opens.
        /// </summary>
        public static ServiceHost AddAnnouncmentService(this ServiceHost host)
        {
            // Mono's WCF Discovery fails to send the announcement, and the host then never opens:
            // there the service goes unannounced and clients connect by its address.
            if (Type.GetType("Mono.Runtime") != null)
                return host;
            // The announcement endpoint broadcasts the service over UDP.
            ServiceDiscoveryBehavior discoveryBehavior = new ServiceDiscoveryBehavior();
            discoveryBehavior.AnnouncementEndpoints.Add(new UdpAnnouncementEndpoint());
            host.Description.Behaviors.Add(discoveryBehavior);
            return host;
        }

    }
}
