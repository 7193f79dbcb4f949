/*
 * Declares asynchronous creation of an HTTP relay client for a given company configuration.
 */
using System.Threading.Tasks;
using AlneBex.Client.Configuration;

namespace AlneBex.Client.Relay.Factory
{
	public interface IHttpRelayClientFactory
	{
		Task<IHttpRelayClient> CreateClientAsync (ICompanyConfiguration config);
	}
}
