/*
 * Describes one person in InvitationPostRequest.invitees. emailParams carries string key-value
 * pairs for that person's email.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;

    public class Invitee
    {
        public virtual IDictionary<string, string> emailParams { get; set; }

        public virtual string firstName { get; set; }

        public virtual string lastName { get; set; }

        public virtual string email { get; set; }
    }
}
