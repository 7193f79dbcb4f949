/*
 * Declares a per-company client that is initialized with a configuration, then fetches Azure
 * resource tokens and reports whether they are still current.
 */
using System;
using System.Threading.Tasks;
using AlneBex.Client.Configuration;
using AlneBex.ServiceModel.Authentication;

namespace AlneBex.Client.Authentication
{
	public interface IAuthClient : IDisposable
	{
		bool IsAuthenticated { get; }
		Task<AzureResourceResponse> AuthenticateAsync();
		void Initialize(ICompanyConfiguration config);
	}
}
