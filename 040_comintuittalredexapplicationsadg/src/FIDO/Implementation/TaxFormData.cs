/*
 * These are data shapes for JSON exchanged through FIDOGateway. RESTError is what AnalyzeResponse
 * parses from a 400 or 500 body, with its moreInfo nested as a RESTErrorInfo.
 * TaxFormDataGetResponse is assembled by GetJobStatuses rather than parsed from a response. The
 * Invitation class here is a separate type from IUService.Domain.Invitation and differs only by
 * namespace.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;

    public class Invitation
    {
        public virtual string inviterRealmId { get; set; }

        public virtual string inviterName { get; set; }

        public virtual InviteStatus inviteStatus { get; set; }

        public virtual Invitee invitee { get; set; }

        public virtual string emailTraceId { get; set; }

        public virtual string id { get; set; }
    }

    public class TaxFormDataSummary
    {
        public virtual int f1099BNumTxns { get; set; }

        public virtual int f1099BNumAccnts { get; set; }

        public virtual int w2Count { get; set; }

        public virtual int f1099DivNumAccnts { get; set; }

        public virtual int f1099IntNumAccnts { get; set; }
    }

    public class TaxFormDataItem
    {
        public virtual string fiName { get; set; }

        public virtual string documentLink { get; set; }

        public virtual string jobLink {  get; set; }

        /// <summary>
        /// Per-form counts for this item. The int properties start at 0 unless they are set.
        /// </summary>
        public virtual TaxFormDataSummary summary { get; set; }
    }

    public class TaxFormDataPostResponse
    {
        public virtual IList<TaxFormDataItem> taxFormDataList { get; set; }
    }

    public class TaxFormDataGetResponse
    {
        /// <summary>
        /// GetJobStatuses always fills this with a non-null list, which is empty when the service
        /// returned no jobs.
        /// </summary>
        public virtual IList<TaxFormDataJob> jobs { get; set; }
    }

    public class RESTErrorInfo
    {
        public virtual int hashCode { get; set; }

        public virtual string path { get; set; }

        public virtual string authority { get; set; }

        public virtual string query { get; set; }

        public virtual string file { get; set; }

        public virtual string host { get; set; }

        public virtual string protocol { get; set; }

        /// <summary>
        /// Uses a verbatim identifier because ref is a C# keyword; the property's actual name is
        /// plain "ref".
        /// </summary>
        public virtual string @ref { get; set; }
        
        /// <summary>
        /// Typed as object, so it accepts whatever value the deserializer produces for it.
        /// </summary>
        public virtual object content { get; set; }

        public virtual int defaultPort { get; set; }

        public virtual int port { get; set; }

        public virtual string userInfo { get; set; }
    }

    public class RESTError
    {
        public virtual string detail { get; set; }

        public virtual RESTErrorInfo moreInfo { get; set; }

        public virtual string code { get; set; }

        public virtual string message { get; set; }

        public virtual string type { get; set; }
    }
}
