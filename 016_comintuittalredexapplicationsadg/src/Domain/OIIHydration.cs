/*
 * Wraps a single hydration URL string, which is serialized under the name "hydrationURL".
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;


namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIHydration
    {
        [DataMember(Name="hydrationURL")]
        public string HydrationURL { get; set;
        }
    }
}
