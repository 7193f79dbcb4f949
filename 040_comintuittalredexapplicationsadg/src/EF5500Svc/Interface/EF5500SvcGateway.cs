/*
 * Creates, reads and updates signature records of returns through the return-info service, and
 * marks signees' signatures as downloaded. Every call builds its URL from the configured base URL
 * plus one of two endpoint paths. Each call takes its headers from the HTTP client's helper for
 * AuthorizationHeader, which is passed as is with no check here.
 */
using com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Implementation;
using System;
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Interface
{
    public class EF5500SvcGateway : IEF5500SvcGateway
    {
        private const string ef5500RestEndPoint = "/v1/returnInfo/return";

        private const string ef5500RestMarkUpdateEndPoint = "/v1/returnInfo/markSignatureDownloaded";

        private EF5500SvcConfiguration _config;

        private ISimplerHttpClient _simplerHttpClient;

        public EF5500SvcGateway(EF5500SvcConfiguration config)
        {
            _config = config;
        }

        public ISimplerHttpClient simplerHttpClient
        {
            get
            {
                // Created on first use with the configured timeout; a client set through the
                // setter is used unchanged.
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
        /// Create the signature
        /// </summary>
        /// <param name="signatureDetail">The signature detail for which signatures need to be created.</param>
        /// <returns>The signature details</returns>
        public SignatureDetail CreateSignature(SignatureDetail signatureDetail)
        {
            if (signatureDetail == null)
            {
                throw new ArgumentNullException("signatureDetail");
            }

            // A signature can only be created for a record that carries a document URL; both null
            // and empty throw ArgumentNullException.
            if(string.IsNullOrEmpty(signatureDetail.documentUrl))
            {
                throw new ArgumentNullException("signatureDetail.documentUrl", "Cannot be null or empty.");
            }

            string serviceUrl = _config.BaseUrl + ef5500RestEndPoint;
            IDictionary<string, string> authHeaders = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            // POSTs to B/v1/returnInfo/return and deserializes the response into a new
            // SignatureDetail.
            SignatureDetail signature = simplerHttpClient.Post<SignatureDetail, SignatureDetail>(serviceUrl, signatureDetail, authHeaders);

            return signature;
        }

        public SignatureDetail GetSignature(string taxReturnID)
        {
            if (string.IsNullOrEmpty(taxReturnID))
            {
                throw new ArgumentNullException("taxReturnID", "Cannot be null or empty.");
            }

            // For id 42 this requests B/v1/returnInfo/return/42.
            string serviceUrl = _config.BaseUrl + ef5500RestEndPoint + "/" + taxReturnID;

            IDictionary<string, string> authHeaders = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            SignatureDetail signature = simplerHttpClient.Get<SignatureDetail>(serviceUrl, authHeaders);

            return signature;
        }

        /// <summary>
        /// Returns all signature details for a tax year; a null year throws before any request is
        /// made.
        /// </summary>
        public SignatureDetails GetSignature(bool forceAll, int? taxYear)
        {

            if (taxYear == null)
            {
                throw new ArgumentNullException("taxYear", "Cannot be null or empty.");
            }

            string serviceUrl = _config.BaseUrl + ef5500RestEndPoint;

            IDictionary<string, string> authHeaders = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            // forceAll and taxYear travel as request headers, not query parameters; for (false,
            // 2020) they are "False" and "2020".
            authHeaders.Add("forceAll", forceAll.ToString());
            authHeaders.Add("taxYear", taxYear != null ? taxYear.ToString() : "");

            SignatureDetails signature = simplerHttpClient.Get<SignatureDetails>(serviceUrl, authHeaders);

            return signature;
        }

        public SignatureInfo UpdateSignature(SignatureInfo signatureInfo)
        {
            if (signatureInfo == null)
            {
                throw new ArgumentNullException("taxReturnID", "Cannot be null or empty.");
            }

            string serviceUrl = _config.BaseUrl + ef5500RestEndPoint;

            IDictionary<string, string> authHeaders = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            // The update goes to the collection path without an id segment; besides headers, only
            // signatureInfo's own fields are sent.
            SignatureInfo signature = simplerHttpClient.Put<SignatureInfo>(serviceUrl, signatureInfo, authHeaders);

            return signature;
        }

        public bool MarkSignaturesDownloaded(SigneeIds sigIds, string taxReturnID)
        {
            if (sigIds == null)
            {
                throw new ArgumentNullException("sigIds", "Cannot be null or empty.");
            }

            bool success = true;

            // taxReturnID is appended unchecked, so a null id yields a URL ending in a slash.
            string serviceUrl = _config.BaseUrl + ef5500RestMarkUpdateEndPoint + "/" + taxReturnID;

            IDictionary<string, string> authHeaders = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);
            // The PUT's result is not read; success stays true whenever this call returns.
            simplerHttpClient.Put<SigneeIds>(serviceUrl, sigIds, authHeaders);

            return success;
        }

    }
}
