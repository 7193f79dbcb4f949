using com.intuit.talredex.applications.adg.Authentication.Interface;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    // Represents a request that may be authenticated using OAuth
    internal class OAuthRequestContext : IOAuthRequestContext
    {
        // If true, this request will use the Access Token in calculating its authorization.
        // If not, the Realm ID will be used in its place.
        public bool UseAccessToken { get; set; }

        // Specifies an HTTP method (e.g. GET, PUT, POST, etc.)
        public string HttpMethod { get; set; }

        // The request url
        public string Url { get; set; }

        // The non-form param portion of the request string
        public string QueryParams { get; set; }

        // The form param portion of the request string
        public string FormParams { get; set; }

        // constructor
        public OAuthRequestContext(bool useAccessToken, string httpMethod, string url, string queryParams, string formParams)
        {
            // Values are stored as given. A null Url is rejected when the header is built, and
            // null query or form parameters are skipped there.
            UseAccessToken = useAccessToken;
            HttpMethod = httpMethod;
            Url = url;
            QueryParams = queryParams;
            FormParams = formParams;
        }
    }

}
