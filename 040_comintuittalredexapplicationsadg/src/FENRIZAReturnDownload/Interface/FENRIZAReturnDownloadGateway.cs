using System;
using System.Collections.Generic;
using com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Implementation;

namespace com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Interface
{
    /// <summary>
    ///   FENRIZA->Return To Mail Service Gateway.
    /// </summary>
    public class FENRIZAReturnDownloadGateway : IPTGReturnDownloadGateway
    {
        /// <summary>
        /// Returns json POST endpoint
        /// </summary>
        private const string accessReturnResourcePath = "/v1/documents/metadata";

        /// <summary>
        /// Configuration.
        /// </summary>
        private FENRIZAReturnDownloadSvcConfiguration _config;

        /// <summary>
        /// Simple Http Client
        /// </summary>
        private ISimplerHttpClient _simplerHttpClient;

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="config"></param>
        public FENRIZAReturnDownloadGateway(FENRIZAReturnDownloadSvcConfiguration config)
        {
            _config = config;
        }

        /// <summary>
        /// Simple Http Client.
        /// </summary>
        public ISimplerHttpClient simplerHttpClient
        {
            get
            {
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

        /// <summary>
        /// GET/POST method calls require basic authentication
        /// </summary>
        public string AuthorizationHeader { get; set; }

        /// <summary>
        /// Makes a call to API using ISimplerClient and returns Result.
        /// </summary>
        /// <param name="returnDocument">returnDocument class holding all input parameters</param>
        /// <returns>string value of document url</returns>
        public string createAccessUrl(ReturnDocument returnDocument)
        {
            // Both the document and its documentUrl must be present before any request is made.
            if (returnDocument == null)
            {
                throw new ArgumentNullException("returnDocument");
            }

            if (string.IsNullOrEmpty(returnDocument.documentUrl))
            {
                throw new ArgumentNullException("returnDocument.documentUrl", "Can not be null or empty.");
            }

            string requestUrl = _config.BaseUrl + accessReturnResourcePath;

            string jsonObject = JsonHelper.Serialize(returnDocument);

            // Unlike the other gateways, only the authorization header is sent here, with no
            // AppId.
            IDictionary<string, string> headers = simplerHttpClient.getAuthHeaderAsDictionary(AuthorizationHeader);

            // Only documentUrl is read from the response: the short link to the shared document.
            PDFAccessInfo pdfAccessInfo = simplerHttpClient.Post<ReturnDocument, PDFAccessInfo>(requestUrl, returnDocument, headers);

            // return url shorty value from the response object
            return pdfAccessInfo.documentUrl;
        }
    }
}
