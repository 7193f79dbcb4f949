/*
 * Sends a report file as an attachment, or an error notice, to an address.
 */
using System.Net.Mail;

namespace CustomReportsAutomation.Module.Services
{    
    public interface IEmailService
    {
        void SendEmail(string toAddress, Attachment attachment);
        void SendErrorEmail(string toAddress);
    }
}
