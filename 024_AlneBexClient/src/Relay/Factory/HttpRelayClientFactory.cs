/*
 * Hands out one initialized relay client per company, keyed by company name and CId and kept in a
 * static dictionary. On a miss it fetches the authentication client, builds and authenticates
 * Azure resources, and initializes a new client, all outside the lock. Two concurrent misses for
 * the same key can both build clients; both callers then get the one stored.
 */
using AlneBex.Client.Authentication;
using AlneBex.Client.Configuration;
using AlneBex.Client.Relay;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace AlneBex.Client.Relay.Factory
{
    public class HttpRelayClientFactory : IHttpRelayClientFactory
    {
        private readonly IAuthenticationCache authCache;
        private readonly Func<IHttpRelayClient> clientFactory;
        private readonly Func<Azure.IAzureResources> resourceFactory;
        /// <summary>
        /// Static, so it is shared by all factory instances; every read and add is done under a lock
        /// on it, and the first client stored for a key is the one handed back.
        /// </summary>
        private static Dictionary<string, IHttpRelayClient> cache = new Dictionary<string, IHttpRelayClient>();

        public HttpRelayClientFactory(IAuthenticationCache authCache, Func<Azure.IAzureResources> resourceFactory, Func<IHttpRelayClient> clientFactory)
        {
            this.authCache = authCache;
            this.resourceFactory = resourceFactory;
            this.clientFactory = clientFactory;
        }

        public async Task<IHttpRelayClient> CreateClientAsync(ICompanyConfiguration config)
        {
            // For CompanyName "North" and CId 7 the key is "North~7".
            var key = config.CompanyName + "~" + config.CId;

            IHttpRelayClient cached;
            lock (cache)
            {
                if (cache.TryGetValue(key, out cached))
                {
                    return cached;
                }
            }

            // Authentication runs without the lock, so lookups for other keys are not blocked. The
            // client built by a losing concurrent caller is discarded at the second lock.
            var authClient = await authCache.GetClientAsync(config);
            var resources = resourceFactory();
            resources.Initialize(authClient);
            await resources.AuthenticateAsync();
            var client = clientFactory();
            // The client is initialized before it is stored, so a cached client is always ready to
            // use.
            client.Initialize(resources);

            lock (cache)
            {
                if (!cache.TryGetValue(key, out cached))
                {
                    cached = client;
                    cache.Add(key, client);
                }
            }

            return cached;
        }
    }
}
