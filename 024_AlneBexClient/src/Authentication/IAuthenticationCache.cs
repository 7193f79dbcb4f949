/*
 * Declares a dictionary of auth clients by key, plus a method that returns a company's client
 * already authenticated.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using AlneBex.Client.Configuration;

namespace AlneBex.Client.Authentication
{
	public interface IAuthenticationCache : IDictionary<string, IAuthClient>
	{
		Task<IAuthClient> GetClientAsync (ICompanyConfiguration companyConfig);
	}
}
