/*
 * Wraps an array of OIIRealm objects, which is serialized under the singular wire name "realm".
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIRealms
    {
        [DataMemberAttribute(Name="realm")]
        public OIIRealm[] Realms { get; set;}
    }
}
