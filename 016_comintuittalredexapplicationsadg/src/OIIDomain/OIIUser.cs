/*
 * JSON data contract for a user, used both as the sign-up payload and as the lookup reply. Several
 * plural C# members map to singular JSON names that still hold arrays, while Email holds a single
 * object.
 */
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Domain;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;

namespace com.intuit.talredex.applications.adg.OIIGateway.OIIDomain
{
    [DataContract(Name = "User")]
    public class OIIUser
    {
        [DataMember(Name = "userId")]
        public string UserId { get; set; }

        [DataMember(Name = "username")]
        public string UserName { get; set; }

        [DataMember(Name = "namespaceId")]
        public string NamespaceId { get; set; }

        [DataMember(Name = "password")]
        public string Password { get; set; }

        /// <summary>
        /// A public field rather than a property; DataMember still serializes it as
        /// "challengeQuestionAnswer".
        /// </summary>
        [DataMember(Name = "challengeQuestionAnswer")]
        public OIIChallengeQuestionAnswer[] ChallengeQuestionAnswers;

        [DataMember(Name = "securityLevel")]
        public string SecurityLevel { get; set; }

        /// <summary>
        /// The JSON name is singular, but the value is an array of phones.
        /// </summary>
        [DataMember(Name = "phone")]
        public OIIPhone[] Phones { get; set; }

        /// <summary>
        /// Unlike phones and addresses, only one email object is mapped.
        /// </summary>
        [DataMember(Name = "email")]
        public OIIEmail Email { get; set; }

        [DataMember(Name = "displayName")]
        public string[] DisplayNames { get; set; }

        [DataMember(Name = "fullName")]
        public OIIFullName[] FullNames { get; set; }

        [DataMember(Name = "address")]
        public OIIAddress[] Addresses { get; set; }
    }
}
