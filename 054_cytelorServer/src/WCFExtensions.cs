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
            binding.Security.Mode = SecurityMode.None;
            binding.Security.Message.ClientCredentialType = MessageCredentialType.None;

            host.AddServiceEndpoint(ContractInterface, binding, URI);
            return host;
        }

        public static ServiceHost AddAnnouncmentService(this ServiceHost host)
        {
            ServiceDiscoveryBehavior discoveryBehavior = new ServiceDiscoveryBehavior();
            discoveryBehavior.AnnouncementEndpoints.Add(new UdpAnnouncementEndpoint());
            host.Description.Behaviors.Add(discoveryBehavior);
            return host;
        }

    }
}
