/*
 * An HTTP service that also takes a company's Azure resources through Initialize.
 */
using AlneBex.Client.Azure;
using AlneBex.Client.Http;

namespace AlneBex.Client.Relay
{
	public interface IHttpRelayClient : IHttpService
	{
		void Initialize (IAzureResources azureResources);
	}
}
