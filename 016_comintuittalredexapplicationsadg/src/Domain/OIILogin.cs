/*
 * Holds the credentials for a sign-in: user name, password and namespace id, serialized as
 * "username", "password" and "namespaceId". OIIDomainFactory.CreateLogin fills all three.
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContractAttribute()]
    public class OIILogin
    {
        [DataMemberAttribute(Name="username")]
        public string UserName {get; set;}

        [DataMemberAttribute(Name="password")]
        public string Password {get; set;}

        [DataMemberAttribute(Name = "namespaceId")]
        public string NamespaceId { get; set; }
    }
}
