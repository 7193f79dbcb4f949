using System.Collections.Generic;
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Domain
{
    /// <summary>
    /// Wrapper for the list of signature records returned when fetching by tax year.
    /// </summary>
    [ExcludeNull]
    public class SignatureDetails
    {

        /// <summary>
        /// The Signature detail information.
        /// </summary>
        public IList<SignatureDetail> signatureDetails
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Class to hold the signature detail information.
    /// </summary>
    [ExcludeNull]
    public class SignatureDetail
    {

        /// <summary>
        /// taxReturnId
        /// </summary>
        public string taxReturnId
        {
            get;
            set;
        }

        /// <summary>
        /// Year
        /// </summary>
        public string year
        {
            get;
            set;
        }

        /// <summary>
        /// planId
        /// </summary>
        public string planId
        {
            get;
            set;
        }

        /// <summary>
        /// planEin
        /// </summary>
        public string planEin
        {
            get;
            set;
        }

        /// <summary>
        /// returnStatus
        /// </summary>
        public string returnStatus
        {
            get;
            set;
        }

        /// <summary>
        /// documentUrl
        /// </summary>
        public string documentUrl
        {
            get;
            set;
        }

        /// <summary>
        /// documentName
        /// </summary>
        public string documentName
        {
            get;
            set;
        }

        /// <summary>
        /// signees
        /// </summary>
        public IList<Signee> signees
        {
            get;
            set;
        }

        /// <summary>
        /// Email Information
        /// </summary>
        public EmailInfo emailInfo
        {
            get;
            set;
        }

        /// <summary>
        /// DREO plan Name
        /// </summary>
        public string planName
        {
            get;
            set;
        }

        /// <summary>
        /// hash of participant PII info
        /// </summary>
        public string piiHash
        {
            get;
            set;
        }
        /// <summary>
        /// ReturnInfo Id
        /// </summary>
        public string returnInfoId
        {
            get;
            set;
        }

        /// <summary>
        /// ReviewStatus of return info
        /// </summary>
        public string reviewStatus
        {
            get;
            set;
        }
    }

    /// <summary>
    /// EmailInfo
    /// </summary>
    [ExcludeNull]
    public class EmailInfo
    {
        /// <summary>
        /// emailSubject
        /// </summary>
        public string emailSubject
        {
            get;
            set;
        }

        /// <summary>
        /// emailTemplate (composed at the client end)
        /// </summary>
        public string emailTemplate
        {
            get;
            set;
        }

        /// <summary>
        /// fromEmail
        /// </summary>
        public string fromEmail
        {
            get;
            set;
        }

        /// <summary>
        /// Reply email set at the client end.
        /// </summary>
        public string replyEmail
        {
            get;
            set;
        }

        /// <summary>
        /// FromName
        /// </summary>
        public string fromName
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Signee
    /// </summary>
    [ExcludeNull]
    public class Signee
    {
        /// <summary>
        /// email
        /// </summary>
        public string email
        {
            get;
            set;
        }

        /// <summary>
        /// name
        /// </summary>
        public string name
        {
            get;
            set;
        }

        /// <summary>
        /// role
        /// </summary>
        public string role
        {
            get;
            set;
        }

        /// <summary>
        /// Status
        /// </summary>
        public string status
        {
            get;
            set;
        }

        /// <summary>
        /// signeeId
        /// </summary>
        public string signeeId
        {
            get;
            set;
        }

        /// <summary>
        /// Comment
        /// </summary>
        public string comment
        {
            get;
            set;
        }

        /// <summary>
        /// userId
        /// </summary>
        public string userId
        {
            get;
            set;
        }

        /// <summary>
        /// pin
        /// </summary>
        public string pin
        {
            get;
            set;
        }

        /// <summary>
        /// the date when the person signed the documet
        /// </summary>
        public Nullable<DateTime> returnSignedDate
        {
            get;
            set;
        }
    }

    /// <summary>
    /// SignatureIds
    /// </summary>
    [ExcludeNull]
    public class SigneeIds
    {
        /// <summary>
        /// Signee Ids
        /// </summary>
        public IList<string> signeeIds
        {
            get;
            set;
        }
    }

    /// <summary>
    /// SignatureInfo
    /// </summary>
    [ExcludeNull]
    public class SignatureInfo
    {
        /// <summary>
        /// Year
        /// </summary>
        public string year
        {
            get;
            set;
        }

        /// <summary>
        /// planId
        /// </summary>
        public string planId
        {
            get;
            set;
        }

        /// <summary>
        /// planEin
        /// </summary>
        public string planEin
        {
            get;
            set;
        }

        /// <summary>
        /// returnStatus
        /// </summary>
        public string returnStatus
        {
            get;
            set;
        }

        /// <summary>
        /// TaxReturnId
        /// </summary>
        public string taxReturnId
        {
            get;
            set;
        }
    }
}
