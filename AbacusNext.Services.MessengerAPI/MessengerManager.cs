using System.Net.Mail;
using AbacusNext.Services.MessengerAPI.ToService.Messages;

namespace AbacusNext.Services.MessengerAPI
{
    /// <summary>Sends the messages of an application through its SMTP server.</summary>
    public class MessengerManager
    {
        private readonly string _smtpHost;
        private readonly int _smtpPort;

        public MessengerManager(string smtpHost, int smtpPort)
        {
            _smtpHost = smtpHost;
            _smtpPort = smtpPort;
        }

        public void SendEmail(EmailMessage emailMessage)
        {
            using (var mail = new MailMessage())
            using (var client = new SmtpClient(_smtpHost, _smtpPort))
            {
                mail.From = new MailAddress(emailMessage.SenderAddress);
                foreach (string address in emailMessage.ToAddresses)
                    mail.To.Add(new MailAddress(address));
                mail.Subject = emailMessage.Subject;
                mail.Body = emailMessage.Body;
                mail.IsBodyHtml = emailMessage.IsBodyHtml;
                foreach (Attachment attachment in emailMessage.Attachments)
                    mail.Attachments.Add(attachment);
                client.Send(mail);
            }
        }
    }
}
