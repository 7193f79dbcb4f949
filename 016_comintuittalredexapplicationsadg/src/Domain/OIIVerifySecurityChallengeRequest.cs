/*
 * Pairs a user name with question/answer pairs for verification. The class is internal, and
 * ChallengeQuestionAnswers is a public field, which DataMember serializes just as it does
 * properties.
 */
using System;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    class OIIVerifySecurityChallengeRequest
    {
        [DataMember(Name = "username")]
        public String UserName { get; set;}

        [DataMember(Name = "challengeQuestionAnswer")]
        public OIIChallengeQuestionAnswer[] ChallengeQuestionAnswers;
    }
}
