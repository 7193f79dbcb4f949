/*
 * Requests and caches the Azure relay, Service Bus and hybrid connection resources for one
 * company. Initialize stores the company configuration, which AuthenticateAsync needs before it
 * posts an auth request built from the company name and CId through the injected HTTP service. The
 * response is kept and handed back again on later calls, and IsAuthenticated decides whether a new
 * request is sent.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Common.Logging;
using Microsoft.ServiceBus;
using AlneBex.Client.Configuration;
using AlneBex.Client.Http;
using AlneBex.ServiceModel.Authentication;

namespace AlneBex.Client.Authentication
{
	public class AuthClient : IAuthClient
	{
		readonly IHttpService http;
		readonly ILog logger;

		private ICompanyConfiguration config;
		private AzureResourceResponse resources;

		/// <summary>
		/// False before the first response arrives. After that, it is true only while no token in
		/// the three resource lists has an expiry earlier than the current UTC time, so empty lists
		/// count as valid.
		/// </summary>
		public bool IsAuthenticated {
			get {
				return !(resources?.RelayResources.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true)
					&& !(resources?.ServiceBusResources.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true)
					&& !(resources?.HybridConnectionResources.Any (x => x.Token.ExpiresAtUtc < System.DateTime.UtcNow) ?? true);
			}
		}

		public AuthClient (
			IHttpService http,
			ILoggerFactoryAdapter loggerFactory)
		{
			this.http = http;
			this.logger = loggerFactory.GetLogger (GetType ());
		}

		public async Task<AzureResourceResponse> AuthenticateAsync ()
		{
			try {
				if (!IsAuthenticated) {
					if (logger.IsTraceEnabled)
						logger.Trace ($"Sending Azure Resource Request for {config.CompanyName}({config.CId})...");

					var response = await http.PostAsync (new AuthRequest {
						CId = config.CId,
						CompanyName = config.CompanyName
					});

					// Kept so that later calls and IsAuthenticated work from this response until
					// one of its tokens expires.
					resources = response;

					if (logger.IsTraceEnabled) {
						logger.Trace ("Azure Resources received.");
						// Logging only: each resource is shown as an sb URI built from its
						// namespace and resource name, and hybrid connections use the relay
						// namespace.
						foreach (var relayToken in resources.RelayResources) {
							logger.Trace ($"Relay Resource: {ServiceBusEnvironment.CreateServiceUri ("sb", resources.RelayNamespace, relayToken.ResourceName)}");
						}

						foreach (var queueToken in resources.ServiceBusResources) {
							logger.Trace ($"Queue Resource: {ServiceBusEnvironment.CreateServiceUri ("sb", resources.ServiceBusNamespace, queueToken.ResourceName)}");
						}

						foreach (var queueToken in resources.HybridConnectionResources) {
							logger.Trace ($"Hybrid Connection Resource: {ServiceBusEnvironment.CreateServiceUri ("sb", resources.RelayNamespace, queueToken.ResourceName)}");
						}
					}
				}

				return resources;
			} catch (Exception ex) {
				// Every failure is rethrown as AuthenticationFailedException with its message
				// appended and the original as inner exception, including the null reference
				// raised when Initialize was never called.
				throw new AuthenticationFailedException ($"IXTEVEX Authentication Failed: {ex.Message}", ex);
			}
		}

		public void Initialize (ICompanyConfiguration config)
		{
			this.config = config;
		}

		/// <summary>
		/// Disposing this client also disposes the injected HTTP service.
		/// </summary>
		public void Dispose ()
		{
			this.http.Dispose ();
		}
	}
}
