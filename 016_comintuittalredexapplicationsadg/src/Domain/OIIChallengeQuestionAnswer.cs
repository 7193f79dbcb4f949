/*
 * Pairs one security question with its answer as plain strings under the contract name
 * ChallengeQuestionAnswer. OIIDomainFactory and OIIVerifySecurityChallengeRequest wrap these in
 * arrays.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract(Name = "ChallengeQuestionAnswer")]
    public class OIIChallengeQuestionAnswer
    {
        [DataMember(Name="question")]
        public String Question { get; set; }

        [DataMember(Name="answer")]
        public String Answer { get; set; }
    }
}
