/*
 * Describes one invitation to a realm, listing the roles to grant and a type string; Roles is
 * serialized under the singular name "role".
 */
using System;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract(Name = "Invitation")]
    public class OIIInvitation
    {
        [DataMemberAttribute(Name = "realmId")]
        public string RealmId { get; set; }
        [DataMemberAttribute(Name = "role")]
        public OIIRole[] Roles { get; set; }
        [DataMemberAttribute(Name = "type")]
        public string Type { get; set; }
    }
}
