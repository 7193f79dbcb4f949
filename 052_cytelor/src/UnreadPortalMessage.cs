/*
 * Plain data holder for an unread portal message: its ID and text, the sent-to and sent-from IDs,
 * and the name and ID of the object it refers to.
 */
using System.Web;

namespace cytelor
{
    public class UnreadPortalMessage
    {
        public UnreadPortalMessage()
        {
        }
        public int id { get; set; }
        public string message { get; set; }
        public int sent_to_id { get; set; }
        public int sent_from_id { get; set; }
        public string reference_object { get; set; }
        public int reference_id { get; set; }
    }
}
