/*
 * Calls the realm and firm services: it looks up realm information by account number and zip,
 * links a firm to a realm, creates a realm for a firm and reads IPM firm info. Callers must set
 * AuthorizationHeader first, and each of the four request methods checks it before building a URL.
 * The HTTP client is created lazily on first access of simplerHttpClient and shared by all calls
 * on the instance. Most calls take their auth headers from the client's standard header builder
 * with the configured app id, while GetIPMFirmInfo builds its own.
 */
using com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Interface;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Net.Http;
using System.Runtime.Serialization.Json;
using System.Web;
using System.Web.Configuration;

namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Implementation
{
    public class CSAuthSvcGateway : ICSAuthSvcGateway
    {
        #region Constants
        private const string RealmInfoResourcePath = "/v1/realminfo";
        private const string FirmInfoResourcePath = "/v1/firminfo";
        /// <summary>
        /// Format template: {0} is the IPM client id and {1} the product; the query string is part
        /// of the template itself.
        /// </summary>
        private const string IPMFirmInfoPath = "/v1/integration/oauth/{0}?source={1}";
        private const string ResponseType = "application/json";
        #endregion

        private ICSAuthSvcConfiguration _config;

        private ISimplerHttpClient _simplerHttpClient;

        public CSAuthSvcGateway(ICSAuthSvcConfiguration config)
        {
            _config = config;
        }

        /// <summary>
        /// The cast selects the interface constructor; without it the call would name this same
        /// constructor.
        /// </summary>
        public CSAuthSvcGateway(CSAuthSvcConfiguration config) : this((ICSAuthSvcConfiguration)config)
        {
            
        }
        public ISimplerHttpClient simplerHttpClient
        {
            get
            {
                // Timeout is read from the configuration only at creation; a client assigned
                // through the setter keeps its own.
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

        /// <summary>
        /// Call the realm authority rest service to retrieve realm information.
        /// </summary>
        /// <param name="customerAccountNumber">The customer's account number.</param>
        /// <param name="customerZip">The customer's zip code.</param>
        /// <returns>The realm information.</returns>
        public RealmInfo getRealm(string customerAccountNumber, string customerZip)
        {
            validateAuthorizationHeader();

            if (string.IsNullOrEmpty(customerAccountNumber))
            {
                throw new ArgumentException("customerAccountNumber can not be null or empty.");
            }

            if (string.IsNullOrEmpty(customerZip))
            {
                throw new ArgumentException("customerZip can not be null or empty.");
            }

            // With base URL B and account 123 this yields B/v1/realminfo/123, and accountZip goes
            // in the query string.
            string serviceUrl = string.Format("{0}{1}/{2}", _config.BaseUrl, RealmInfoResourcePath, customerAccountNumber);

            NameValueCollection queryStringParams = new NameValueCollection();
            queryStringParams.Add("accountZip", customerZip);

            IDictionary<string, string> authHeaders = simplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);

            // The field is non-null here because the property read above created it if needed.
            RealmInfo realmInfo = _simplerHttpClient.Get<RealmInfo>(serviceUrl, queryStringParams, authHeaders);
            
            return realmInfo;
        }

        /// <summary>
        /// Call the realm authority rest service to associate a firm with a realm.
        /// </summary>
        /// <param name="firmEntityId">The entity id of the firm.</param>
        /// <param name="realmId">The realm id to associate to the firm.</param>
        public void setRealm(string firmEntityId, string realmId)
        {
            validateAuthorizationHeader();

            if (string.IsNullOrEmpty(firmEntityId))
            {
                throw new ArgumentException("firmEntityId cannot be null or empty.");
            }

            if (string.IsNullOrEmpty(realmId))
            {
                throw new ArgumentException("realmId cannot be null or empty.");
            }

            // Same resource as createRealm, B/v1/firminfo/{firmEntityId}/realm; here the realm id
            // travels as a query parameter with a PUT.
            string serviceUrl = string.Format("{0}{1}/{2}/realm", _config.BaseUrl, FirmInfoResourcePath, firmEntityId);
            
            NameValueCollection queryStringParams = new NameValueCollection();
            queryStringParams.Add("realmId", realmId);

            IDictionary<string, string> authHeaders = simplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);

            // An empty string is sent as the body and the typed result is discarded.
            _simplerHttpClient.Put<string>(serviceUrl, queryStringParams, "", authHeaders);
        }

        /// <summary>
        /// Call the realm authority rest service to create a new realm for the firm.
        /// </summary>
        /// <param name="realm">The realm to create.</param>
        /// <returns>The realm that was created.</returns>
        public Realm createRealm(Realm realm, string firmEntityId)
        {
            validateAuthorizationHeader();

            string serviceUrl = string.Format("{0}{1}/{2}/realm", _config.BaseUrl, FirmInfoResourcePath, firmEntityId);

            IDictionary<string, string> authHeaders = simplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);

            // The realm object is sent as the POST body, and the realm the service returns is
            // passed back.
            Realm r = _simplerHttpClient.Post<Realm>(serviceUrl, realm, authHeaders);

            return r;
        }

        /// <summary>
        /// Throws ArgumentException when no header has been set, before any URL or request is
        /// built.
        /// </summary>
        private void validateAuthorizationHeader()
        {
            if (string.IsNullOrEmpty(AuthorizationHeader))
            {
                throw new ArgumentException("AuthorizationHeader must have been previously set.");
            }
        }

        public IPMFirmInfo GetIPMFirmInfo(string ipmClientId, string product)
        {
            validateAuthorizationHeader();

            // Headers are built by hand here, so the configured app id is not sent, and JSON is
            // requested through Accept.
            IDictionary<string, string> authHeaders = new Dictionary<string, string>();
            authHeaders.Add("Authorization", AuthorizationHeader);
            authHeaders.Add("Accept", ResponseType);

            // For client id abc and product tax the path is /v1/integration/oauth/abc?source=tax,
            // appended directly to the base URL.
            string path = string.Format(IPMFirmInfoPath, ipmClientId, product);
            string getCompatiblePath = _config.BaseUrl + path;

            IPMFirmInfo ipmOauthResponse = simplerHttpClient.Get<IPMFirmInfo>(getCompatiblePath, authHeaders);

            return ipmOauthResponse;
        }
    }
}
