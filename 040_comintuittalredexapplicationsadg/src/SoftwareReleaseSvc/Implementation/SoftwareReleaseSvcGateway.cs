using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Implementation
{
    /// <summary>
    /// Fetches a product catalog from the software release service over HTTP. A caller must set
    /// AuthorizationHeader before getProductCatalog, which otherwise throws. The request URL is
    /// built from the configuration's BaseUrl and the product code. Headers come from
    /// SimplerHttpClient's standard set plus Accept: application/json. The HTTP client is created
    /// lazily with the configuration's timeout, unless one is injected through the setter.
    /// </summary>
    public class SoftwareReleaseSvcGateway : ISoftwareReleaseSvcGateway
    {
        private const string ProductResourcePath = "/v1/products";
        private ISoftwareReleaseSvcConfiguration _config;
        private ISimplerHttpClient _simplerHttpClient;
        /// <summary>
        /// Called first in each request method, so a missing header fails before any URL is built
        /// or any network call is made.
        /// </summary>
        private void ValidateAuthorizationHeader()
        {
            if (String.IsNullOrEmpty(AuthorizationHeader))
            {
                throw new ArgumentException("AuthorizationHeader must have been previously set.");
            }
        }

        public SoftwareReleaseSvcGateway(ISoftwareReleaseSvcConfiguration config)
        {
            _config = config;
        }

        public SoftwareReleaseSvcGateway(SoftwareReleaseSvcConfiguration config) : this((ISoftwareReleaseSvcConfiguration)config)
        {
        }

        /// <summary>
        /// The configured timeout is copied only when the client is first created. Later changes to
        /// the configuration do not reach it, and an injected client keeps its own timeout.
        /// </summary>
        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                if (null == _simplerHttpClient)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }
            set { _simplerHttpClient = value; }
        }

        public string AuthorizationHeader { get; set; }

        public ProductCatalog getProductCatalog(string productCode, string majorVersion, string status)
        {
            ValidateAuthorizationHeader();

            if (string.IsNullOrEmpty(productCode))
            {
                throw new ArgumentException("productCode cannot be null nor empty.");
            }
            if (string.IsNullOrEmpty(majorVersion))
            {
                throw new ArgumentException("majorVersion cannot be null nor empty.");
            }

            // BaseUrl is joined directly to the path, so a trailing slash in BaseUrl produces a
            // double slash.
            string endPoint = String.Format("{0}{1}/{2}", _config.BaseUrl, ProductResourcePath, productCode);

            NameValueCollection queryParams = new NameValueCollection();
            queryParams.Add("major-version", majorVersion);
            if (!string.IsNullOrWhiteSpace(status))
            {
              queryParams.Add("status", status);
            }

            // Reading the property here creates the client if needed, which is what makes the
            // _simplerHttpClient field non-null on the next call.
            IDictionary<string, string> headers = SimplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);
            headers.Add("Accept", "application/json");

            ProductCatalog response = _simplerHttpClient.Get<ProductCatalog>(endPoint, queryParams, headers);

            return response;
        }



    }

}
