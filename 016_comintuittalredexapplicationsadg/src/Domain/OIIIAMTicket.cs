/*
 * Holds a ticket string together with the user, agent, realm and namespace ids it belongs to, plus
 * its roles and an access value, all as data-contract members.
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;


namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContractAttribute()]
    public class OIIIAMTicket
    {
        [DataMemberAttribute(Name="ticket")]
        public string Ticket {get; set;}

        [DataMemberAttribute(Name="userId")]
        public string UserId {get; set;}

        [DataMemberAttribute(Name="agentId")]
        public string AgentId {get; set;}

        [DataMemberAttribute(Name="realmId")]
        public string RealmId {get; set;}

        [DataMemberAttribute(Name="namespaceId")]
        public string NamespaceId {get; set;}

        /// <summary>
        /// This is an array on the C# side but is serialized under the singular name "role".
        /// </summary>
        [DataMemberAttribute(Name="role")]
        public OIIRole[] Roles {get; set;}
        
        [DataMemberAttribute(Name="access")]
        public string Access {get; set;}
     }
}
