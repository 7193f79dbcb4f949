/*
 * Wraps an OAuth2 AuthorizationClient behind IAuthenticationService by turning its async calls
 * into blocking ones. The constructor builds the client through OAuth2AuthorizationClientFactory
 * and checks its starting state. Sign-in then happens only from LoggedOut, and sign-out deletes
 * all client data in both states. The OAuth 1 members, Token and the two-argument Login throw
 * NotSupportedException; OAuth2ADGAuthentication uses none of them.
 */
using System;
using System.Threading.Tasks;
using Common.Logging;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using DevDefined.OAuth.Framework;
using Intuit.Spc.Authorization;


namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    internal class OAuth2AuthenticationService : IAuthenticationService
    {
        #region constants
        /// <summary>
        /// Exposed through AuthorizationClient so interceptors and OAuth2ADGAuthentication can
        /// query the state or fetch request headers.
        /// </summary>
        public AuthorizationClient _authorizationClient;

        #endregion

        #region Properties

        private string _offeringId;
        private string _appToken;
        private string _Username = string.Empty;
        private string _Password = string.Empty;
        private string _Realm = string.Empty;
        /// <summary>
        /// Created at field initialization so Log is ready before the constructor logs a state
        /// failure.
        /// </summary>
        private ILog _Log = LogManager.GetLogger("ADGLogger");
        public ILog Log { get { return _Log; } set { _Log = value; } }

        #endregion

        public AuthorizationClient AuthorizationClient { get { return _authorizationClient; } }

        /// <summary>
        /// environment is not validated here; the factory converts it. A failed or unexpected
        /// initial state is only logged, so construction still succeeds with the client in place.
        /// </summary>
        public OAuth2AuthenticationService(string offeringId, string applicationToken, string environment)
        {
            if (String.IsNullOrEmpty(offeringId))
            {
                throw new ArgumentNullException("offeringId", "An offeringId must be provided by the calling application");
            }
            if (String.IsNullOrEmpty(applicationToken))
            {
                throw new ArgumentNullException("applicationToken", "An application token must be provided by the calling application");
            }

            _offeringId = offeringId;
            _appToken = applicationToken;

            _authorizationClient = OAuth2AuthorizationClientFactory.CreateAuthorizationClient(_offeringId, _appToken, environment);
            try
            {
                // Initialize the dll
                this.InitializeAuthorizationState();
            }
            catch (Exception e)
            {
                Log.Error("Error initializing authorization state during construction.", e);
            }

        }

        /// <summary>
        /// Signs in with client credentials when logged out and always returns null; sign-in errors
        /// are logged and rethrown.
        /// </summary>
        public IToken Login(string userName, string password, string realmId)
        {
            _Username = userName;
            _Password = password;
            _Realm = realmId;
            this.SignIn();
            return null;
        }

        /// <summary>
        /// Same sign-in path as Login, but failures are only logged and never reach the caller.
        /// </summary>
        public void GetAccessTokenWithoutCredentials()
        {
            this.SignInWithoutCredentials();
        }

        public void Logout()
        {
            this.SignOut();
        }

        public IToken Token
        {
            get { throw new NotSupportedException(); }
        }

        #region unusedfornow

        public IToken Login(string userName, string password)
        {
            throw new NotSupportedException();
        }
        public bool TokenExpired()
        {
            throw new NotSupportedException();
        }

        public void InvalidateToken()
        {
            throw new NotSupportedException();
        }

        public string OAuth1HeaderForRequest(IOAuthRequestContext requestContext)
        {
            throw new NotSupportedException();
        }

        #endregion
        private void InitializeAuthorizationState()
        {
            AuthorizationState authorizationState = this.GetAuthorizationState();

            // Only LoggedIn and LoggedOut are accepted; any other state throws, and the message
            // reads the state a second time.
            switch (authorizationState)
            {
                case AuthorizationState.LoggedOut:
                    break;
                case AuthorizationState.LoggedIn:
                    break;
                default:
                    throw new Exception("Unexpected AuthorizationState: " + this.GetAuthorizationState().ToString());
            }  
        }

        private AuthorizationState GetAuthorizationState()
        {
            var task = Task.Run(() => _authorizationClient.GetAuthorizationStateAsync());

            return task.Result;
        }

        private void SignInWithClientCredentials()
        {
            // Wait blocks until the client finishes; a fault comes back as AggregateException.
            Task.Run(() => _authorizationClient.SignInWithClientCredentialsAsync()).Wait();
        }

        private void SignOutSync()
        {
            Task.Run(() => _authorizationClient.SignOutAsync()).Wait();
        }

        private void DeleteAllData()
        {
            Task.Run(() => _authorizationClient.DeleteAllDataAsync()).Wait();
        }

        private void SignIn()
        {
            try
            {
                // Do nothing if the user is already logged in
                this.InitializeAuthorizationState();

                // Read again after the check. Only LoggedOut leads to a sign-in, so a LoggedIn
                // client is left as it is.
                AuthorizationState authorizationState = this.GetAuthorizationState();
                if (authorizationState == AuthorizationState.LoggedOut)
                {
                    this.SignInWithClientCredentials();
                }
            }
            catch (Exception ex)
            {
                Log.Error("Error Logging into OAuth2", ex);
                throw;
            }
        }

        private void SignInWithoutCredentials()
        {
            try
            {
                // Do nothing if the user is already logged in
                this.InitializeAuthorizationState();

                AuthorizationState authorizationState = this.GetAuthorizationState();
                if (authorizationState == AuthorizationState.LoggedOut)
                {
                    this.SignInWithClientCredentials();
                }
            }
            catch (Exception ex)
            {
                Log.Error("Error Logging into OAuth2", ex);
            }
        }


        private void SignOut()
        {
            try
            {

                AuthorizationState authorizationState = this.GetAuthorizationState();

                // Signed-in clients are signed out before their data is deleted; signed-out
                // clients only have their data deleted. Errors here, including unexpected states,
                // are logged and swallowed, so Logout never throws.
                switch (authorizationState)
                {
                    case AuthorizationState.LoggedIn:
                        this.SignOutSync();
                        this.DeleteAllData();
                        break;
                    case AuthorizationState.LoggedOut:
                        this.DeleteAllData();
                        break;
                    default:
                        throw new Exception("Unexpected AuthorizationState: " + this.GetAuthorizationState().ToString());
                }
            }
            catch (Exception ex)
            { 
                Log.Error("Error Logging out of OAuth2", ex);
            }
        }
    }
}
