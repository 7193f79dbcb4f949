/*
 * Holds the namespaces and resource lists from one company's Azure response behind a single lock,
 * and refreshes them through the auth client given to Initialize. AuthenticateAsync gets the
 * response, which the auth client may return from its own cache. Then, while holding the lock, it
 * clears every field and has AutoMapper copy the response onto this same instance. Initialize must
 * run first, because AuthenticateAsync calls the stored client.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using AutoMapper;
using AlneBex.Client.Authentication;
using AlneBex.ServiceModel.Azure;
using AlneBex.ServiceModel.Authentication;

namespace AlneBex.Client.Azure
{
	public class AzureResources : IAzureResources
	{
		/// <summary>
		/// Guards every field. C# locks are re-entrant, so the setters that lock again inside
		/// AuthenticateAsync do not block.
		/// </summary>
		private readonly object sync = new object ();
		readonly IMappingEngine mapper;

		private IAuthClient authClient;
		private string relayNamespace;
		private string serviceBusNamespace;
		private List<AzureRelayResource> relayResources;
		private List<AzureRelayResource> hybridConnectionResources;
		private List<AzureServiceBusResource> serviceBusResources;

		public List<AzureRelayResource> HybridConnectionResources {
			get { lock (sync) return hybridConnectionResources; }
			set { lock (sync) hybridConnectionResources = value; }
		}

		/// <summary>
		/// A null list counts as not authenticated and an empty one as authenticated; any token
		/// that expired before the current UTC time ends authentication.
		/// </summary>
		public bool IsAuthenticated {
			get {
				lock (sync) {
					return !(RelayResources?.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true)
					&& !(ServiceBusResources?.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true)
					&& !(HybridConnectionResources?.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true);
				}
			}
		}

		public string RelayNamespace {
			get { lock (sync) return relayNamespace; }
			set { lock (sync) relayNamespace = value; }
		}

		public List<AzureRelayResource> RelayResources {
			get { lock (sync) return relayResources; }
			set { lock (sync) relayResources = value; }
		}

		public string ServiceBusNamespace {
			get { lock (sync) return serviceBusNamespace; }
			set { lock (sync) serviceBusNamespace = value; }
		}

		public List<AzureServiceBusResource> ServiceBusResources {
			get { lock (sync) return serviceBusResources; }
			set { lock (sync) serviceBusResources = value; }
		}

		public AzureResources (
			IMappingEngine mapper)
		{
			this.mapper = mapper;
		}

		public async Task AuthenticateAsync ()
		{
			var response = await authClient.AuthenticateAsync ();

			lock (sync) {
				// Cleared first so that a member the mapping leaves unset cannot keep its value
				// from an earlier response.
				HybridConnectionResources = null;
				RelayResources = null;
				ServiceBusResources = null;

				RelayNamespace = null;
				ServiceBusNamespace = null;

				mapper.Map<AzureResourceResponse, AzureResources> (response, this);
			}
		}

		public void Initialize (IAuthClient authClient)
		{
			lock (sync) {
				this.authClient = authClient;
			}
		}
	}
}
