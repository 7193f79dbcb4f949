/*
 * Groups a relay namespace and a Service Bus namespace with lists of their resources: hybrid
 * connections, relays and Service Bus resources.
 */
namespace AlneBex.ServiceModel.Authentication
{
    using AlneBex.ServiceModel.Azure;
    using System.Collections.Generic;

    public class AzureResourceResponse
    {
        public string RelayNamespace{ get;set; }
        public string ServiceBusNamespace { get; set; }

        /// <summary>
        /// Each list starts empty rather than null, so it can be added to directly.
        /// </summary>
        public List<AzureRelayResource> HybridConnectionResources { get; set; } = new List<AzureRelayResource>();

        public List<AzureRelayResource> RelayResources { get; set; } = new List<AzureRelayResource>();

        public List<AzureServiceBusResource> ServiceBusResources { get; set; } = new List<AzureServiceBusResource>();
    }
}
