/*
 * Builds a user-scoped AuthorizationClient for the given offering id and app token. The
 * environment text is first turned into an IdentityEnvironment with the client's own converter.
 */
using Intuit.Spc.Authorization;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    public class OAuth2AuthorizationClientFactory
    {
        public static AuthorizationClient CreateAuthorizationClient(string offeringId, string appToken, string environment)
        {
            IdentityEnvironment env = AuthorizationClient.ConvertIdentityEnvironmentTextToEnumeration(environment);

            return new AuthorizationClient(DataStorageScope.User, env, appToken, offeringId);
        }

    }
}
