/*
 * FIDOGateway.InviteUsers deserializes a 200 response body into InvitationPostResponse. Its
 * inviteeResults holds one InviteePostResult per returned entry, each with a success flag, a
 * status and a resourceUrl.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using System.Collections.Generic;

    public class InviteePostResult
    {
        public virtual string firstName { get; set; }

        public virtual string lastName { get; set; }

        public virtual string email { get; set; }

        public virtual string resourceUrl { get; set; }

        public virtual bool success { get; set; }

        public virtual InviteStatus status { get; set; }

    }

    public class InvitationPostResponse
    {

       public IList<InviteePostResult> inviteeResults { get; set; }
    }
}
