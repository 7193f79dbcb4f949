/*
 * Describes one role by its name and role type, both strings; OIIIAMTicket and OIIInvitation hold
 * arrays of these.
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIRole
    {
        [DataMember(Name="name")]
        public string Name { get; set;}

        [DataMember(Name="roleType")]
        public string RoleType { get; set;}
    }
}
