/*
 * JSON data contract for the forgot-password request. It maps the C# members to the service's
 * field names, such as NewPassword to "password".
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Domain;

namespace com.intuit.talredex.applications.adg.OIIGateway.Interface
{
    [DataContract] 
    public class OIIForgotPasswordUser
    {
        [DataMember(Name = "username")]
        public string UserName { get; set; }

        [DataMember(Name = "password")]
        public string NewPassword { get; set; }

        [DataMember(Name = "challengeQuestionAnswer")]
        public OIIChallengeQuestionAnswer[] ChallengeQuestionAnswers;

        [DataMember(Name = "channelType")]
        public string ChannelType { get; set; }
    }
}
