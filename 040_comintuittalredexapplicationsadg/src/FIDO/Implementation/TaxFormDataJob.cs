/*
 * TaxFormDataJob is one job record: GetJobStatuses returns lists of them and UpdateJobStatus PUTs
 * one. @params uses a verbatim identifier because params is a keyword. MetricsData carries the
 * string that SendMetrics posts.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;

    public class TaxFormDataJob
    {
        public virtual string realmId { get; set; }
        public virtual string documentUrl { get; set; }
        public virtual IDictionary<string, string> @params { get; set; }
        public virtual TaxFormDataJobStatus status { get; set; }
        public virtual string id { get; set; }
    }
    public class MetricsData
    {
        public string metrics { get; set; }
    }
}
