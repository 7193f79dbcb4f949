/*
 * Fetches the current user session from the session service. A caller sets AuthorizationHeader,
 * then calls GetUserSession. That method builds the URL from the configured base URL, adds app and
 * key headers to the authorization headers and issues a GET through a lazily created HTTP client.
 * A client assigned through the SimplerHttpClient setter is used as is, without the configured
 * timeout.
 */
using com.intuit.talredex.applications.adg.RESTGateway.ACService.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.ACService.Interface;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web;
using System.Web.Configuration;
using UserSession = com.intuit.talredex.applications.adg.RESTGateway.ACService.Domain.UserSession;

namespace com.intuit.talredex.applications.adg.RESTGateway.ACService.Implementation
{
    public class ACServiceGateway : IACServiceGateway
    {
        private const string SessionPath = "/v1/sessions";
        private IACServiceConfiguration _config;

        private ISimplerHttpClient _simplerHttpClient;

        public ACServiceGateway(IACServiceConfiguration config)
        {
            _config = config;
        }

        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                // Created on first use. The timeout is read from the configuration only here, so
                // later timeout changes do not reach an existing client.
                if (_simplerHttpClient == null)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }
            set
            {
                _simplerHttpClient = value;
            }
        }

        public string AuthorizationHeader { get; set; }

        private void ValidateAuthorizationHeader()
        {
            if(string.IsNullOrEmpty(AuthorizationHeader))
            {
                throw new System.ArgumentException("AuthorizationHeader must have been previously set.");
            }
        }

        public UserSession GetUserSession()
        {
            ValidateAuthorizationHeader();
            // For base URL B this yields B/v1/sessions/usersession.
            string serviceUrl = string.Format("{0}{1}/usersession", _config.BaseUrl, SessionPath);
            IDictionary<string, string> authHeaders = SimplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            authHeaders.Add("app", _config.ACSApp);
            authHeaders.Add("key", _config.ACSKey);

            // The property read above guarantees the field is set before this direct use.
            UserSession userSession = _simplerHttpClient.Get<UserSession>(serviceUrl, authHeaders);

            return userSession;
        }

    }
}
