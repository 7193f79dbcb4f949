/*
 * Declares a company's Azure resource state: the namespaces, the relay, hybrid connection and
 * Service Bus lists, a token validity check, and a refresh through an auth client set by
 * Initialize.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using AlneBex.Client.Authentication;
using AlneBex.ServiceModel.Azure;

namespace AlneBex.Client.Azure
{
	public interface IAzureResources
	{
		List<AzureRelayResource> HybridConnectionResources { get; set; }
		bool IsAuthenticated { get; }
		string RelayNamespace { get; set; }
		List<AzureRelayResource> RelayResources { get; set; }
		string ServiceBusNamespace { get; set; }
		List<AzureServiceBusResource> ServiceBusResources { get; set; }

		Task AuthenticateAsync ();
		void Initialize (IAuthClient authClient);
	}
}
