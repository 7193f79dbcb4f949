using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using AlneBex.Client.Configuration;

namespace AlneBex.Client.Authentication
{
	/// <summary>
	/// One auth client per company, keyed "CompanyName~CId", created lazily from the factory.
	/// </summary>
	public class AuthenticationCache : Dictionary<string, IAuthClient>, IAuthenticationCache
	{
		private readonly object SyncRoot = new object ();
		private readonly Func<IAuthClient> authClientFactory;

		public AuthenticationCache (Func<IAuthClient> authClientFactory)
		{
			this.authClientFactory = authClientFactory;
		}

		public async Task<IAuthClient> GetClientAsync (ICompanyConfiguration companyConfig)
		{
			// A name containing "~" can produce the same key as another name and CId pair.
			string key = companyConfig.CompanyName + "~" + companyConfig.CId;

			lock (SyncRoot) {
				if (!ContainsKey (key)) {
					var client = authClientFactory.Invoke ();
					client.Initialize (companyConfig);
					this.Add (key, client);
				}
			}

			// This read and the authentication run outside the lock, so two callers can
			// authenticate the same client concurrently.
			IAuthClient ret = this[key];
			if (!ret.IsAuthenticated) {
				await ret.AuthenticateAsync ();
			}
			return ret;
		}
	}
}
