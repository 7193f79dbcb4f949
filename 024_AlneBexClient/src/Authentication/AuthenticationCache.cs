/*
 * Keeps one auth client per company and returns it already authenticated. Lookup and creation run
 * under a monitor lock, and authentication runs under one semaphore that all cached clients share.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using AlneBex.Client.Configuration;

namespace AlneBex.Client.Authentication
{
	public class AuthenticationCache : Dictionary<string, IAuthClient>, IAuthenticationCache
	{
		private readonly object SyncRoot = new object ();
		private readonly SemaphoreSlim authLock = new SemaphoreSlim (1, 1);
		private readonly Func<IAuthClient> authClientFactory;

		public AuthenticationCache (Func<IAuthClient> authClientFactory)
		{
			this.authClientFactory = authClientFactory;
		}

		public async Task<IAuthClient> GetClientAsync (ICompanyConfiguration companyConfig)
		{
			// For company name North and CId 7 the key is North~7.
			string key = companyConfig.CompanyName + "~" + companyConfig.CId;

			IAuthClient ret;
			lock (SyncRoot) {
				if (!ContainsKey (key)) {
					// The factory runs only for a key not yet cached, so the client keeps the
					// configuration from the first call for that key.
					var client = authClientFactory.Invoke ();
					client.Initialize (companyConfig);
					this.Add (key, client);
				}
				ret = this[key];
			}

			// Authentication is serialized so that one client is not authenticated
			// by two callers concurrently.
			if (!ret.IsAuthenticated) {
				await authLock.WaitAsync ();
				try {
					// Checked again after waiting, because another caller may have authenticated
					// this client in the meantime.
					if (!ret.IsAuthenticated) {
						await ret.AuthenticateAsync ();
					}
				} finally {
					authLock.Release ();
				}
			}
			return ret;
		}
	}
}
