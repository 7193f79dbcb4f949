/*
 * Bundles several OIIInvitation entries with a personal message and an admin portal URL. The array
 * property Invitation is serialized under the singular name "invitation".
 */
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract(Name = "Invitations")]
    public class OIIInvitations
    {
        [DataMemberAttribute(Name = "invitation")]
        public OIIInvitation[] Invitation { get; set; }
        [DataMemberAttribute(Name = "personalMessage")]
        public string PersonalMessage { get; set; }
        [DataMemberAttribute(Name = "adminPortalUrl")]
        public string AdminPortalUrl { get; set; }
    }
}
