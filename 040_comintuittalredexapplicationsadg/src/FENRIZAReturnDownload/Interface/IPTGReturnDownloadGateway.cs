using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Interface
{
    /// <summary>
    /// The IPTGReturnDownloadGateway interface that has presigned URL methods
    /// </summary>
    public interface IPTGReturnDownloadGateway
    {
        /// <summary>
        /// Authorization Header
        /// </summary>
        string AuthorizationHeader { get; set; }

        /// <summary>
        /// Creates the presigned URL that will be used for downloading the return doc.
        /// </summary>
        /// <param name="returnDocument">The return document</param>
        /// <returns>The presigned URL</returns>
        String createAccessUrl(Domain.ReturnDocument returnDocument);
    }
}
