/*
 * Carries one Exchange mail item as settable fields: its unique ID, subject, send time, MIME
 * content, read flag and addresses, with Outgoing marking whether it is handled as sent rather
 * than received.
 */
using System;
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Models
{
    public class EWSEmailModel
    {
        public string UniqueID { get; set; }
        public string Subject { get; set; }
        public DateTime DateTimeSent { get; set; }
        public bool HasAttachments { get; set; }
        public MimeContent MimeContent { get; set; }
        public bool IsRead { get; set; }
        public EmailAddress Sender { get; set; }
        public EmailAddress ReceivedBy { get; set; }
        public EmailAddressCollection ToRecipients { get; set; }
        public string Email { get; set; }
        public bool Outgoing { get; set; }
    }
}
