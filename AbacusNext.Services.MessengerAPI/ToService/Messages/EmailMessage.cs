using System.Collections.Generic;
using System.Net.Mail;

namespace AbacusNext.Services.MessengerAPI.ToService.Messages
{
    /// <summary>A mail handed to the messenger: plain or HTML body, any number of recipients and attachments.</summary>
    public class EmailMessage
    {
        public string Subject { get; set; }
        public string Body { get; set; }
        public bool IsBodyHtml { get; set; }
        public string SenderAddress { get; set; }
        public string[] ToAddresses { get; set; }
        public List<Attachment> Attachments { get; set; } = new List<Attachment>();
    }
}
