/*
 * Carries the email address for a forgot-user-name request, under the contract name "User" and the
 * member name "email".
 */
using System;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.OIIGateway.OIIDomain
{
    [DataContract(Name = "User")]
    public class OIIForgotUserNameRequest
    {
        [DataMember(Name = "email")]
        public String Email { get; set; }
    }
}
