/*
 * Keeps an OAuth 1 login session on top of an IAuthenticationService. Login signs in again only
 * when the credentials change or the service's token has expired, and it remembers the credentials
 * that last succeeded so ReAuthenticate can replay them. Every fresh sign-in goes through
 * ADGLogin, which logs out first, so a failed attempt leaves neither saved credentials nor a
 * stored token. Token and OAuth1HeaderForRequest read straight from the service, so
 * AuthenticationService must be set before any member is used.
 */
using System;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using DevDefined.OAuth.Framework;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    public class ADGAuthentication : IADGAuthentication
    {
        // Properties
        public IAuthenticationService AuthenticationService { get; set; }
        public Credentials SavedCredentials { get; set; }
        /// <summary>
        /// Null whenever the service holds no unexpired token, for example after Logout or after a
        /// login that returned null.
        /// </summary>
        public IToken Token { get { return AuthenticationService.Token; } }

        public bool IsAuthenticated(AuthenticationModeType authModeType)
        {
            // App-secret, no-token and no-sign-in modes carry no token that can expire, so they count as
            // authenticated without asking the service.
            if (authModeType == AuthenticationModeType.IAMAPPSECRET || authModeType == AuthenticationModeType.OAUTH_NOTOKEN || authModeType == AuthenticationModeType.NONE)
            {
                return true;
            }

            return !AuthenticationService.TokenExpired();
        }

        public IToken Login(ICredentials credentials)
        {
            // The argument's static type is ICredentials, so this calls Equals(object). An
            // ICredentials that is not a Credentials never matches and always forces a new login.
            if (SavedCredentials == null || !SavedCredentials.Equals(credentials) || AuthenticationService.TokenExpired())
            {
                ADGLogin(credentials.UserName, credentials.Password, credentials.RealmId);
            }
            return Token;
        }

        public IToken ReAuthenticate()
        {
            // With nothing saved this only returns Token, which is null once the stored token is
            // no longer valid.
            if (SavedCredentials != null)
            {
                ADGLogin(SavedCredentials.UserName, SavedCredentials.Password, SavedCredentials.RealmId);
            }
            return Token;
        }

        public void Logout()
        {
            SavedCredentials = null;
            AuthenticationService.InvalidateToken();
        }

        // Generates a new 'Authorizaion' header for request with url. Uses current timestamp, method, key and token
        // for new header.
        public string OAuth1HeaderForRequest(IOAuthRequestContext requestContext)
        {
            return AuthenticationService.OAuth1HeaderForRequest(requestContext);
        }

        private void ADGLogin(String userName, String password, String realmId)
        {
            // Clears the saved credentials and the stored token before trying, so they are set
            // again only by a login that returns a token.
            Logout();
            IToken token = null;
            try
            {
                token = AuthenticationService.Login(userName, password, realmId);
                if (token != null)
                {
                    SavedCredentials = new Credentials(userName, password, realmId);
                }
            }
            catch (Exception e)
            {
                // Any service failure reaches the caller wrapped, with the original exception as
                // InnerException.
                throw new Exception("Login failed", e);
            }
        }
    }
}
