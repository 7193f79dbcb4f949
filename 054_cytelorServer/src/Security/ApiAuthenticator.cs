/*
 * Obtains and caches a bearer token for the portal API. GetToken reads the account, company name
 * and API key from the company-info tables, posts them through the HTTP client, and stores the
 * token with an expiry counted from when the request was issued. A one-slot semaphore lets one
 * caller at a time check or renew, so concurrent callers wait for a renewal in progress. After
 * each successful renewal a background thread sleeps until ten seconds before expiry, clears the
 * token and calls GetToken on a task. TokenRenewing and TokenRenewed bracket each renewal.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Common.Logging;
using cytelor.Data;
using cytelor.Http;
using NodaTime;
using PortalService.ServiceModel;
using PortalService.ServiceModel.Interfaces;

namespace cytelor.Server.Security
{
    public class ApiAuthenticator : IApiAuthenticator, IHttpAuthenticator
    {
        private readonly IDbService db;
        private readonly IHttpClient http;

        private readonly IClock clock;
        /// <summary>
        /// Semaphore(1, 1) admits a single holder and is not reentrant, so a nested GetToken on the
        /// same thread would block.
        /// </summary>
        private readonly Semaphore tokenLock;
        private readonly ILog logger;

        private String token;
        private Instant expires;

        public event EventHandler TokenRenewing;
        public event EventHandler TokenRenewed;

        public ApiAuthenticator(IDbService db, IHttpClient http, IClock clock, ILoggerFactoryAdapter loggerFactory)
        {
            this.db = db;
            this.http = http;
            this.clock = clock;

            logger = loggerFactory.GetLogger(GetType());
            tokenLock = new Semaphore(1, 1);
        }

        public String GetToken()
        {
            tokenLock.WaitOne();
            try
            {
                if (TokenExpired)
                {
                    try
                    {
                        logger.Info("Sending Auth request");
                        // Both events are raised while the semaphore is held.
                        if (TokenRenewing != null)
                            TokenRenewing(this, EventArgs.Empty);

                        // Taking the time before the request keeps the stored expiry from running
                        // past the server's. For example, issued at T with expires_in 3600 gives T
                        // + 3600 s, however long the call took.
                        var issued = clock.GetCurrentInstant();
                        var request = new GetTokenRequest
                        {
                            account = db.Lookup<Int32>("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0"),
                            company = db.Lookup<String>("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0"),
                            api_key = db.Lookup<String>("fldPortalApiKey", "tblMyCompanyInfo2", "fldCompanyID = 0")
                        };

                        if (String.IsNullOrEmpty(request.account.ToString()))
                            throw new AuthRequestException("License Code has not been set.");
                        // Missing settings throw AuthRequestException before any HTTP call, and
                        // the catch below clears the token.
                        if (String.IsNullOrEmpty(request.company))
                            throw new AuthRequestException("Company Name has not been set.");
                        if (String.IsNullOrEmpty(request.api_key))
                            throw new AuthRequestException("Api Key has not been set.");

                        var got_token = http.Post<TokenResponse>(request);
                        token = got_token.access_token;
                        expires = issued + Duration.FromSeconds(got_token.expires_in);
                        logger.Info("Auth Token Renewed - Expires at " + DateTime.Now.AddSeconds(got_token.expires_in).ToString());

                        if (TokenRenewed != null)
                            TokenRenewed(this, EventArgs.Empty);

                        // A background thread does not keep the process alive at shutdown.
                        var renewTokenLoop = new Thread(RenewToken);
                        renewTokenLoop.IsBackground = true;
                        renewTokenLoop.Name = "Auth token renewal thread"; // give a friendly name
                        renewTokenLoop.Start();
                    }
                    catch
                    {
                        // Clearing the token makes TokenExpired true, so the next caller retries
                        // from scratch.
                        token = String.Empty;
                        throw;
                    }
                }

                return token;
            }
            finally
            {
                tokenLock.Release();
            }
        }
        private void RenewToken()
        {
            // Wakes ten seconds early; with expires_in 3600 it sleeps about 3590 seconds.
            Thread.Sleep((expires - clock.GetCurrentInstant() - Duration.FromSeconds(10)).ToTimeSpan());
            logger.Info("Auth token expired. Renewing token...");
            // The empty token forces renewal, and running GetToken on a task lets this thread end
            // without waiting for the semaphore.
            token = string.Empty;
            Task.Factory.StartNew(() =>
                                    {
                                        GetToken();
                                    });
        }

        private Boolean TokenExpired
        {
            // True when no token is held, or once the clock reaches the stored expiry.
            get { return String.IsNullOrEmpty(token) || token != String.Empty && clock.GetCurrentInstant() >= expires; }
        }
    }
}
