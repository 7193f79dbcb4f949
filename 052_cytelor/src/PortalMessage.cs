/*
 * Holds one portal message, with both the names and the numeric IDs of its sender and recipient.
 */
using System;

namespace cytelor
{
    public class PortalMessage
    {
        public int Id { get; set; }
        public string Message { get; set; }
        public string PostedBy { get; set; }
        public int PostedByID { get; set; }
        public DateTime PostedAt { get; set; }
        public string SentTo { get; set; }
        public int SentToID { get; set; }
    }
}
