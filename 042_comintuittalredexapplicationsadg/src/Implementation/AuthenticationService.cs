/*
 * OAuth 1 consumer that signs in with xAuth and keeps its consumer key, secret, access token and
 * expiry in a SecureData store rather than in fields. Construction needs a non-empty app token. On
 * first activation it fetches a consumer key and secret from ConsumerURL plus the app token and
 * stores them; otherwise it rebuilds the consumer context from the stored pair. Login exchanges a
 * user name and password for an access token and writes it back to the store, and Token,
 * TokenExpired and OAuth1HeaderForRequest then read from that store. InvalidateToken empties the
 * store, including the consumer pair, and the OAuth2-side members throw NotSupportedException.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    #region Imports

    using System;
    using System.Net;
    using System.IO;
    using System.Reflection;

    using Common.Logging;

    using com.intuit.talredex.applications.adg.Authentication.Interface;

    using DevDefined.OAuth.Consumer;
    using DevDefined.OAuth.Framework;
    using DevDefined.OAuth.Cryptography;
    #endregion

    #region Class: AuthenticationService

    /// <summary>
    /// The Authentication web service methods. On success, returns the OAuth Service token stored as a string element. Note: a request must have an
    /// application token.
    /// </summary>
    public class AuthenticationService : IAuthenticationService
    {
        #region Constants

        /// <summary>
        /// The type name is left-aligned in 30 columns, the method name in 18, then comes the
        /// exception message.
        /// </summary>
        private const string LOG_ERROR_FORMAT = "{0, -30} {1, -18} - {2}";

        private const string DEFAULT_CONSUMER_URL = "https://oauth.example:443/oauth/v1/create_consumer?appToken=";
        private const string DEFAULT_ACCESSTOKEN_URL = "https://oauth.example/oauth/v1/get_access_token_by_credentials";
        /// <summary>
        /// Sent as text to the xAuth token request as ExpirationSeconds.
        /// </summary>
        private const string DEFAULT_TOKENEXPIRATION = "3600";

        private const string DEFAULT_OFFERINGID = "YOUR_OFFERING_ID";

        #endregion

        #region Properties

        public ILog Log { get; set; }

        private string _appToken;

        public string ConsumerURL { get; set; }
        public string AccessTokenURL { get; set; }
        public string ExpirationSeconds { get; set; }

        /// <summary>
        /// Holds the consumer key, secret, realm and HMAC-SHA1 signing method. It is set in the
        /// constructor and reused by every Login and header call.
        /// </summary>
        private OAuthConsumerContext _context = null;
        private SecureData _secureData;

        public IToken Token
        {
            get
            {
                // Only return a token if we have one in storage and it hasn't expired. Otherwise this
                // instance will be forced to login again. This is a bit "tricky", but it keeps us from
                // unnecessarily logging in when another instance has already done it or our token has 
                // expired.
                if (_secureData.AccessToken != null && !this.TokenExpired())
                {
                    // A new TokenBase is built on each read, so callers get a snapshot of the
                    // stored values.
                    TokenBase t = new TokenBase();
                    t.Token = _secureData.AccessToken;
                    t.TokenSecret = _secureData.AccessTokenSecret;
                    t.SessionHandle = null; // not using session handle for this implementation
                    t.ConsumerKey = _secureData.ClientId;
                    t.ConsumerSecret = _secureData.ClientSecret;
                    t.Realm = _secureData.Realm;
                    t.TokenExpiryDate = _secureData.AccessTokenValidEndDateTime.HasValue ? DateTimeUtility.Epoch(_secureData.AccessTokenValidEndDateTime.Value).ToString() : "0";
                    return t;
                }
                else
                {
                    return null;
                }

            }
        }

        #endregion

        #region Constructors

        private AuthenticationService()
        {
        }

        public AuthenticationService(string applicationToken)
            : this(applicationToken, DEFAULT_ACCESSTOKEN_URL, DEFAULT_CONSUMER_URL, DEFAULT_TOKENEXPIRATION)
        {
        }

        public AuthenticationService(string applicationToken, string accessTokenURL, string consumerURL, string expirationSeconds)
        {
            // A null or empty app token is rejected before anything is stored or fetched.
            if (string.IsNullOrEmpty(applicationToken))
            {
                throw new ArgumentNullException("applicationToken", "An application token must be provided by the calling application");
            }

            AccessTokenURL = accessTokenURL;
            ConsumerURL = consumerURL;
            ExpirationSeconds = expirationSeconds;
            _appToken = applicationToken;
            _secureData = new SecureData(DataStorageScope.User, "IntuitADG", _appToken, 1);
            Log = LogManager.GetLogger("ADGLogger");
            try
            {
                // If the fetch or parse throws, the error is logged and rethrown, so no instance
                // is created without a consumer context.
                if (IsFirstTimeActivation())
                {
                    CreateConsumer();
                }
                else
                {
                    CreateConsumerContext();
                    // The in-memory context must carry the stored pair because Login and
                    // OAuth1HeaderForRequest sign with _context, not with the store.
                    _context.ConsumerKey = _secureData.ClientId;
                    _context.ConsumerSecret = _secureData.ClientSecret;
                }
            }
            catch (Exception ex)
            {
                this.Log.ErrorFormat(LOG_ERROR_FORMAT, this.GetType(), System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message);
                throw;
            }
        }

        #endregion


        private void CreateConsumerContext()
        {
            _context = new OAuthConsumerContext();
            _context.SignatureMethod = SignatureMethod.HmacSha1;
        }

        private void CreateConsumer()
        {
            CreateConsumerContext();
            // The consumer pair is stored only after parsing succeeds; an empty or malformed
            // response throws first and leaves the store as it was.
            this.ParseConsumerResponse(GetConsumerResponseWithAppToken());

            _secureData.ClientId = _context.ConsumerKey;
            _secureData.ClientSecret = _context.ConsumerSecret;
            _secureData.AuthenticationHeaderParameters = OAuthSession.CreateAuthenticationHeaderParameters(_context);
        }

        private string GetConsumerResponseWithAppToken()
        {
            string consumerResponse = string.Empty;
            // The app token is appended as is to the end of ConsumerURL.
            Uri resourceUri = new Uri(ConsumerURL + _appToken);

            HttpWebRequest webRequest = WebRequest.Create(resourceUri) as HttpWebRequest;
            using (HttpWebResponse webresp = webRequest.GetResponse() as HttpWebResponse)
            {
                if (webresp != null)
                {
                    // A success code other than OK yields an empty string, which
                    // ParseConsumerResponse then rejects. Error status codes make GetResponse
                    // throw a WebException.
                    if (webresp.StatusCode == HttpStatusCode.OK)
                    {
                        using (var stream = new StreamReader(webresp.GetResponseStream()))
                        {
                            consumerResponse = stream.ReadToEnd();
                        }
                    }
                }
            }
            return consumerResponse;
        }

        /// <summary>
        /// A missing stored client id or client secret counts as first activation, so after
        /// InvalidateToken a newly built instance fetches a new consumer.
        /// </summary>
        private bool IsFirstTimeActivation()
        {
            // If the ClientId and ClientSecret are null, we need to create a consumer
            return !_secureData.HasClientId || !_secureData.HasClientSecret;
        }

        #region IAuthenticationService Members

        public IToken Login(string userName, string password, string realmId)
        {
            // An empty user name or password returns null without a network call, and
            // ADGAuthentication then saves no credentials.
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(password))
            {
                return null;
            }

            IToken AccessToken = null;
            try
            {
                if (_context != null)
                {
                    // A null realm is preferred over an empty string.
                    if (realmId != null && realmId.Equals(string.Empty))
                    {
                        realmId = null;
                    }

                    _context.Realm = realmId;
                    // The session is given the access-token URL in all three URL slots.
                    OAuthSession session = new OAuthSession(_context, AccessTokenURL, AccessTokenURL, AccessTokenURL);
                    AccessToken = session.GetAccessTokenUsingXAuth(realmId, userName, password, ExpirationSeconds);

                    // Update secure data
                    this._secureData.AccessToken = AccessToken.Token;
                    this._secureData.AccessTokenSecret = AccessToken.TokenSecret;
                    // The consumer pair has to be written back because ADGAuthentication calls
                    // InvalidateToken before each login, which clears it from the store.
                    this._secureData.ClientId = _context.ConsumerKey;
                    this._secureData.ClientSecret = _context.ConsumerSecret;
                    this._secureData.Realm = realmId;
                    // The expiry from the token response becomes the date that TokenExpired and
                    // Token compare against.
                    this._secureData.AccessTokenValidEndDateTime = DateTimeUtility.EpochToNullableDateTimeTransformer(AccessToken.TokenExpiryDate);
                    this._secureData.AuthenticationHeaderParameters = session.AuthenticationHeaderParameters;
                }
            }
            catch (Exception ex)
            {
                this.Log.ErrorFormat(LOG_ERROR_FORMAT, this.GetType(), System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message);
                throw;
            }

            return AccessToken;
        }

        public IToken Login(string userName, string password)
        {
            return this.Login(userName, password, null);
        }

        public bool TokenExpired()
        {
            // Token has expired if the current datetime is greater than the token expiration datetime
            bool bExpired = false;
            DateTime? tokenExpirationDate = _secureData.AccessTokenValidEndDateTime;
            // A missing end date counts as expired, and so does equality: with an end of 10:00
            // UTC, a check at exactly 10:00 reports expired.
            if (!tokenExpirationDate.HasValue || (tokenExpirationDate.HasValue && DateTime.Compare(DateTime.UtcNow, Convert.ToDateTime(tokenExpirationDate)) >= 0))
            {
                bExpired = true;
            }
            return bExpired;
        }

        public void InvalidateToken()
        {
            // Clear out the access token information
            _secureData.AccessToken = null;
            _secureData.AccessTokenSecret = null;
            _secureData.AccessTokenValidEndDateTime = null;
            _secureData.ClientId = null;
            _secureData.Realm = null;
            _secureData.ClientSecret = null;
            _secureData.AuthenticationHeaderParameters = null;
        }

        // Generates a new 'Authorizaion' header for request with url. Uses current timestamp, method, key and token
        // for new header.
        public string OAuth1HeaderForRequest(IOAuthRequestContext requestContext)
        {
            // Both the context and its Url are required.
            if (requestContext == null || requestContext.Url == null)
            {
                throw new ArgumentNullException("requestContext", "Invalid OAuthRequestContext");
            }

            OAuthSession session = null;
            try
            {
                // A new session per call binds the signature to this request's URL and parameters.
                session = new OAuthSession(_context, requestContext.Url, AccessTokenURL, AccessTokenURL);
                if (requestContext.QueryParams != null)
                {
                    session.WithQueryParameters(requestContext.QueryParams);
                }
                if (requestContext.FormParams != null)
                {
                    session.WithFormParameters(requestContext.FormParams);
                }

                session.AuthenticationHeaderParameters = _secureData.AuthenticationHeaderParameters;
                // Signs with the context's consumer secret and the stored token secret, and passes
                // UseAccessToken through to the session.
                string authHeader = session.GetAuthorizationHeader(requestContext.HttpMethod, _context.ConsumerSecret, _secureData.AccessTokenSecret, requestContext.UseAccessToken);

                return authHeader;
            }
            catch (Exception)
            {
                // Logs the two URLs involved and rethrows the original exception.
                this.Log.ErrorFormat("Service URL = {0}, AccessToken URL = {1}", requestContext.Url, this.AccessTokenURL);
                throw;
            }
        }

        public void Logout()
        {
            // These OAuth2-side members are not supported here; ADGAuthentication ends sessions
            // through InvalidateToken instead.
            throw new NotSupportedException();
        }

        public Intuit.Spc.Authorization.AuthorizationClient AuthorizationClient
        {
            get { throw new NotSupportedException(); }
        }

        public void ActivateAccessToken()
        {
            throw new NotSupportedException();
        }

        public void RefreshAccessToken()
        {
            throw new NotSupportedException();
        }

        public void GetAccessTokenWithoutCredentials()
        {
            throw new NotSupportedException();
        }
        #endregion

        #region Private Methods

        private void ParseConsumerResponse(string response)
        {
            if (string.IsNullOrEmpty(response))
            {
                throw new ArgumentNullException("AuthenticationService.ParseConsumerResponse: response parameter is null");
            }
            try
            {
                // Expects at least two '&'-separated parts, each containing an '='. For "a=X&b=Y",
                // X becomes ConsumerSecret and Y becomes ConsumerKey, both trimmed. Fewer parts
                // throw IndexOutOfRangeException, which is logged and rethrown.
                string[] parts = response.Split('&');

                string[] key_segments = parts[0].Split('=');
                string[] secret_segments = parts[1].Split('=');

                _context.ConsumerSecret = key_segments[1].Trim();
                _context.ConsumerKey = secret_segments[1].Trim();
            }
            catch (Exception ex)
            {
                this.Log.ErrorFormat(LOG_ERROR_FORMAT, this.GetType(), System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message);
                throw;
            }
        }

        #endregion
    }

    #endregion
}
