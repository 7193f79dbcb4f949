/*
 * Groups Invitation entries with a shared personalMessage, emailTemplate and adminPortalUrl. The
 * invitation getter replaces a null list with a new empty one and stores it, so callers can add
 * items directly.
 */
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class InvitationCollection
    {
        private List<Invitation> _invitation;
        public List<Invitation> invitation { 
            set
            {
                _invitation = value;
            }
            get
            {
                return _invitation ?? (_invitation = new List<Invitation>());
            }
        } 
        public string personalMessage { get; set; } 
        public EMailTemplate emailTemplate { get; set; } 
        public string adminPortalUrl { get; set; }
    }
}
