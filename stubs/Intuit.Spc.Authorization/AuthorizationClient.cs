// Stand-in for Intuit.Spc.Authorization (not served), the OAuth 2 sign-in client that 042's OAuth 2
// service drives. Sign-in services are not rebuilt: this keeps a plain sign-in state for each
// application token and offering within the process; signing in with client credentials issues
// a bearer token that CheckAuthorizationAsync hands out as the Authorization header.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Threading.Tasks;

namespace Intuit.Spc.Authorization
{
    public enum AuthorizationState
    {
        LoggedOut,
        LoggedIn
    }

    public enum IdentityEnvironment
    {
        Production,
        PreProduction,
        E2E
    }

    public class CheckAuthorizationResult
    {
        public NameValueCollection WebRequestAuthorizationHeaders { get; set; }
    }

    public class AuthorizationClient
    {
        private static readonly Dictionary<string, string> bearerTokens = new Dictionary<string, string>();
        private readonly string key;

        /// <summary>dataStorageScope is the caller's own scope enum (user or machine).</summary>
        public AuthorizationClient(Enum dataStorageScope, IdentityEnvironment environment, string appToken, string offeringId)
        {
            key = dataStorageScope + "/" + environment + "/" + appToken + "/" + offeringId;
        }

        public static IdentityEnvironment ConvertIdentityEnvironmentTextToEnumeration(string environment)
        {
            return string.IsNullOrEmpty(environment) ? IdentityEnvironment.Production
                : (IdentityEnvironment)Enum.Parse(typeof(IdentityEnvironment), environment, true);
        }

        public Task<AuthorizationState> GetAuthorizationStateAsync()
        {
            lock (bearerTokens)
                return Task.FromResult(bearerTokens.ContainsKey(key) ? AuthorizationState.LoggedIn : AuthorizationState.LoggedOut);
        }

        public Task SignInWithClientCredentialsAsync()
        {
            lock (bearerTokens)
                bearerTokens[key] = Guid.NewGuid().ToString("N");
            return Task.FromResult(0);
        }

        public Task SignOutAsync()
        {
            return DeleteAllDataAsync();
        }

        public Task DeleteAllDataAsync()
        {
            lock (bearerTokens)
                bearerTokens.Remove(key);
            return Task.FromResult(0);
        }

        /// <summary>The headers that authorize a request; fails when not signed in.</summary>
        public Task<CheckAuthorizationResult> CheckAuthorizationAsync()
        {
            lock (bearerTokens)
            {
                string token;
                if (!bearerTokens.TryGetValue(key, out token))
                    throw new InvalidOperationException("Not signed in");
                return Task.FromResult(new CheckAuthorizationResult
                {
                    WebRequestAuthorizationHeaders = new NameValueCollection { { "Authorization", "Bearer " + token } }
                });
            }
        }
    }
}
