/*
 * Implements IADGAuthentication on top of the OAuth2 authorization client reached through
 * AuthenticationService. Login and logout are passed straight to the service, and IsAuthenticated
 * asks for the client's state. The OAuth 1 members and Token throw NotSupportedException, and
 * Login always returns null.
 */
using System;
using System.Threading.Tasks;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using DevDefined.OAuth.Framework;
using Intuit.Spc.Authorization;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    public class OAuth2ADGAuthentication : IADGAuthentication
    {
        // Properties
        public IAuthenticationService AuthenticationService { get; set; }
        public Credentials SavedCredentials { get; set; }

        public bool IsAuthenticated(AuthenticationModeType authModeType)
        {

            // These modes never need a signed-in state.
            if (authModeType == AuthenticationModeType.IAMAPPSECRET || authModeType == AuthenticationModeType.OAUTH_NOTOKEN || authModeType == AuthenticationModeType.NONE)
            {
                return true;
            }

            var authorizationState = GetAuthorizationState();
            if (authorizationState == AuthorizationState.LoggedIn)
            {
                return true;
            }

            return false;
        }

        private AuthorizationState GetAuthorizationState()
        {
            // Task.Run puts the async call on the thread pool, so blocking on Result does not wait
            // on the caller's synchronization context. Failures surface as AggregateException.
            var task = Task.Run(() => AuthenticationService.AuthorizationClient.GetAuthorizationStateAsync());
            return task.Result;
        }

        public IToken Login(ICredentials credentials)
        {
            AuthenticationService.Login(credentials.UserName, credentials.Password, credentials.RealmId);
            return null;
        }

        public void Logout()
        {
            AuthenticationService.Logout();
        }

        public string OAuth1HeaderForRequest(IOAuthRequestContext requestContext)
        {
            throw new NotSupportedException();
        }


        public IToken Token
        {
            get { throw new NotSupportedException(); }
        }
    }
}
