/*
 * Declares the EF5500Svc gateway for signatures: create, fetch, update and mark downloaded.
 * Authorization is held in the settable AuthorizationHeader and is not passed with each call.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Interface
{
    public interface IEF5500SvcGateway
    {
        String AuthorizationHeader { get; set; }

        #region Resource Signature
        Domain.SignatureDetail CreateSignature(Domain.SignatureDetail signatureDetails);
        Domain.SignatureDetail GetSignature(string taxReturnID);
        /// <summary>
        /// The taxYear parameter is nullable, so a caller can leave the year unset.
        /// </summary>
        Domain.SignatureDetails GetSignature(bool forceAll, Nullable<int> taxYear);
        Domain.SignatureInfo UpdateSignature(Domain.SignatureInfo signatureInfo);
        bool MarkSignaturesDownloaded(Domain.SigneeIds sigIds, string taxReturnID);
        #endregion
    }
}
