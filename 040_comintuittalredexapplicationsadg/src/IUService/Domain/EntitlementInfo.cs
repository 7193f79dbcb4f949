/*
 * A single name and value pair, stored in the Grant.entitlementInfo list.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class EntitlementInfo
    {
        public string name { get; set; }
        public string value { get; set; }
    }
}
