/*
 * Holds one grant within a realm along with its entitlement pairs. Unlike the lazily created lists
 * in the neighbouring types, entitlementInfo stays null until it is set.
 */
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class Grant {


        public string grantId { get; set; } 
        public string realmId { get; set; }
        public string grantType { get; set; }
        public string assetId { get; set; }
        public string offeringId { get; set; } 
        public string status { get; set; }
        public List<EntitlementInfo> entitlementInfo { get; set; }
    }
}
