/*
 * An instance is serialized through JsonHelper by FIDOGateway.InviteUsers and posted as the
 * request body. The invitees list holds the people being invited.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;

    public class InvitationPostRequest
    {
        public virtual string inviterName { get; set; }

        public virtual string emailSubject { get; set; }

        public virtual IList<Invitee> invitees { get; set; }
        
        public virtual string fromEmail { get; set; }

        public virtual string replyToEmail { get; set; }

        public virtual string customEmailContent { get; set; }
    }
}
