/*
 * Wraps a REST service behind RestClient.MakeRequest. Request objects are serialized with
 * JsonHelper, and each call stores its HTTP status in the shared _StatusCode field through an out
 * argument. AnalyzeResponse then reads that status to turn the body into either a typed result or
 * a RESTError. Because the status lives on the instance between a request and its analysis, calls
 * on one instance must not overlap; FIDOGatewayFactory hands out one instance per thread.
 * DownloadFidoDocument skips the analysis step and trims the raw body instead.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;
    using System.Net;

    using com.intuit.talredex.applications.adg.RESTGateway.FIDO.Interface;

    internal class FIDOGateway : IFIDOGateway
    {
        /// <summary>
        /// Written by every MakeRequest call and read only by AnalyzeResponse, so it always holds
        /// the status of the latest request on this instance.
        /// </summary>
        private HttpStatusCode _StatusCode;

        /// <summary>
        /// Only status 200 yields a deserialized T. For 400 or 500 it also tries to parse the body
        /// as a RESTError. Any other status, such as 201 or 404, returns default(T) and leaves
        /// responseError null.
        /// </summary>
        private T AnalyzeResponse<T>(string jsonResponse, out RESTError responseError)
        {
            responseError = null;

            if (this._StatusCode == HttpStatusCode.OK)
            {
                return JsonHelper.Deserialize<T>(jsonResponse);
            }
            if (this._StatusCode == HttpStatusCode.BadRequest || this._StatusCode == HttpStatusCode.InternalServerError)
            {
                // If parsing throws, the exception is swallowed and the caller sees both a null
                // result and a null error.
                try
                {
                    responseError = JsonHelper.Deserialize<RESTError>(jsonResponse);
                }
                catch
                {
                }
            }

            return default(T);
        }

        public InvitationPostResponse InviteUsers(string endpoint, InvitationPostRequest invitation, string authorizationHeader, out RESTError responseError)
        {
            string json = JsonHelper.Serialize(invitation);

            string jsonResponse = RestClient.MakeRequest(endpoint, HttpVerb.POST, authorizationHeader, out this._StatusCode, json);

            return this.AnalyzeResponse<InvitationPostResponse>(jsonResponse, out responseError);
        }

        public TaxFormDataGetResponse GetJobStatuses(string endpoint, string authorizationHeader, out RESTError responseError)
        {
            var jsonResponse = RestClient.MakeRequest(endpoint, HttpVerb.GET, authorizationHeader, out this._StatusCode, "");
            // A response other than 200 leaves jobList null.
            var jobList = this.AnalyzeResponse<List<TaxFormDataJob>>(jsonResponse, out responseError);

            // Avoiding nullpointer when there is no jobs present in FIDO service
            var taxFormDataResponse = new TaxFormDataGetResponse();
            // A null list becomes an empty one, so callers can iterate jobs without checking for
            // null. Otherwise the items are copied into a new list.
            taxFormDataResponse.jobs = jobList == null ? new List<TaxFormDataJob>() : new List<TaxFormDataJob>(jobList);
            return taxFormDataResponse;
        }

        /// <summary>
        /// Requests the document with "?includeSource=true" and returns only the RecognitionResults
        /// element. For the body "xx&lt;RecognitionResults&gt;a&lt;/RecognitionResults&gt;yy",
        /// startInd is 2 and length is 23 + 21 - 2 = 42, which covers both tags. A body without the
        /// opening tag is returned whole. The status code is stored but not checked.
        /// </summary>
        public string DownloadFidoDocument(string documentUrl, string authorizationHeader)
        {
            // Source results template tagname
            const string TEMPLATE_SEARCH_STRING_START = "<RecognitionResults>";
            const string TEMPLATE_SEARCH_STRING_END = "</RecognitionResults>";

            // Query FIDO
            var fidoResultsTemplate = RestClient.MakeRequest(documentUrl + "?includeSource=true", HttpVerb.GET,
                authorizationHeader, out this._StatusCode, "");

            // Extract the data as per template
            var startInd = fidoResultsTemplate.Contains(TEMPLATE_SEARCH_STRING_START)
                ? fidoResultsTemplate.IndexOf(TEMPLATE_SEARCH_STRING_START)
                : 0;
            var length = fidoResultsTemplate.Contains(TEMPLATE_SEARCH_STRING_START)
                ? fidoResultsTemplate.IndexOf(TEMPLATE_SEARCH_STRING_END) + TEMPLATE_SEARCH_STRING_END.Length - startInd
                : fidoResultsTemplate.Length;

            // Document results xml source
            return fidoResultsTemplate.Substring(startInd, length);
        }

        /// <summary>
        /// Sends the job as a PUT body. Returns the job parsed from a 200 response, or null
        /// together with any parsed error.
        /// </summary>
        public TaxFormDataJob UpdateJobStatus(string endpoint, TaxFormDataJob job, string authorizationHeader, out RESTError responseError)
        {
            string json = JsonHelper.Serialize(job);
            string jsonResponse = RestClient.MakeRequest(endpoint, HttpVerb.PUT, authorizationHeader, out this._StatusCode, json);
            return this.AnalyzeResponse<TaxFormDataJob>(jsonResponse, out responseError);
            
        }

        /// <summary>
        /// The response body is discarded, so only _StatusCode records the outcome.
        /// </summary>
        public void SendMetrics(string endpoint, MetricsData metrics, string authorizationHeader)
        {
            var json = JsonHelper.Serialize(metrics);
            RestClient.MakeRequest(endpoint, HttpVerb.POST, authorizationHeader, out this._StatusCode, json);
        }
    }
}
