/*
 * Declares the FIDO gateway: invite users, read and update tax form data job statuses, download
 * documents and send metrics. Each call is given its endpoint and authorization header.
 */
using com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation;

namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Interface
{
    public interface IFIDOGateway
    {
        /// <summary>
        /// Errors come back through the out RESTError, next to the typed response.
        /// </summary>
        InvitationPostResponse InviteUsers(string endpoint, InvitationPostRequest invitation, string authorizationHeader, out RESTError responseError);

        TaxFormDataGetResponse GetJobStatuses(string endpoint, string authorizationHeader, out RESTError responseError);

        string DownloadFidoDocument(string documentUrl, string authorizationHeader);

        TaxFormDataJob UpdateJobStatus(string endpoint, TaxFormDataJob job, string authorizationHeader, out RESTError responseError);

        void SendMetrics(string endpoint, MetricsData payload, string authorizationHeader);
    }
}
