/*
 * Sends report mail in two ways. SendEmail builds a MailMessage from an HTML template created once
 * in the constructor, attaches the generated report, and submits it over SMTP using API-key
 * credentials. SendErrorEmail sends a plain-text failure notice through the messenger client and
 * attaches the module's log file when that file exists. Host, port and key are read from registry
 * settings when the instance is built, and the constructor also looks up company data. Both send
 * methods catch every exception and log it at debug level, so a failed send never reaches the
 * caller.
 */
using Common.Logging;
using AbacusNext.Services.MessengerAPI;
using LinqLayer;
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Mail;
using System.Net.Mime;
using AbacusNext.Services.MessengerAPI.ToService.Messages;

namespace CustomReportsAutomation.Module.Services
{
    public class EmailService : IEmailService
    {
        private readonly ILog _logger;
        private ITemplate template;
        private readonly MessengerManager messengerManager;
        private const string applicationID = "<MESSENGER_APPLICATION_ID>";
        private const string senderAddress = "No-Reply@reports.example";
        private string customerIdentifier = string.Empty;
        private string logsLocation = string.Empty;
        // The mail server, a setting under Software\Dormetro\SecAttr (defaults: the one the mails went to before).
        private readonly string smtpHost = RegistrySettings.GetRegistryValue("SMTPServer", "smtp.sendgrid.net");
        private readonly int smtpPort = RegistrySettings.GetRegistryValue("SMTPPort", 587);
        // The relay's API key (the password of its "apikey" user), a setting beside them (default: the one used before).
        private readonly string smtpApiKey = RegistrySettings.GetRegistryValue("SMTPApiKey", "<SENDGRID_API_KEY>");

        public EmailService(ILoggerFactoryAdapter loggerFactory)
        {
            _logger = loggerFactory.GetLogger(this.GetType());
            messengerManager = new MessengerManager(smtpHost, smtpPort);

            customerIdentifier = ReportUtility.GetCustomerIdentifier();

            TemplateData templateData = new TemplateData();
            templateData.Add("company_id", ReportUtility.GetMainCompanyOfficeID());
            // The template is built once per instance; the module binds this service as a
            // singleton, so every report email reuses the same subject and body.
            template = TemplateGeneratorManager.CreateEmail(-1, string.Empty, TemplateTypes.CUSTOM_REPORT_GENERATOR, templateData);

            // This file is looked for under the temp folder each time an error email is sent, and
            // it is attached only if it exists at that moment.
            logsLocation = System.IO.Path.Combine(Path.GetTempPath(), @"PelriNor\IXTEVEX_Logs\CustomReportsAutomation.Module.txt");
        }

        public void SendEmail(string toAddress, Attachment attachment)
        {
            try
            {
                _logger.Trace("[Email Service] Creating email message.");

                // The HTML body exists only as this alternate view, because the message's plain
                // Body is never set.
                AlternateView htmlView = AlternateView.CreateAlternateViewFromString(template.HTMLBody, null, "text/html");
                
                MailMessage emailMessage = new MailMessage();
                // This custom header carries a JSON setting meant for the relay that receives the
                // message.
                emailMessage.Headers.Add("x-smtpapi", "{\"asm_group_id\": 2145}");
                emailMessage.AlternateViews.Add(htmlView);
                emailMessage.From = new MailAddress(senderAddress);
                // toAddress is a semicolon-separated list, so two addresses joined by ';' give two
                // recipients. An empty segment, such as one left by a trailing ';', makes
                // MailAddress throw; the catch logs it, and nothing is sent.
                foreach (string emailAddress in toAddress.Split(';'))
                {
                    emailMessage.To.Add(new MailAddress(emailAddress));
                }
                emailMessage.Subject = template.Subject;
                emailMessage.Attachments.Add(attachment);

                _logger.Trace("[Email Service] Sending email message.");
                SmtpClient client = new SmtpClient(smtpHost, smtpPort);
                string username = "apikey";
                string password = smtpApiKey;
                // The relay authenticates a fixed user name, with the API key as the password.
                client.Credentials = new NetworkCredential(username, password);
                client.Send(emailMessage);
                _logger.Trace("[Email Service] Email message successfully sent.");
            }
            catch (Exception exception)
            {
                _logger.Debug("[Email Service] Error when creating or sending email.", exception);
            }
        }

        public void SendErrorEmail(string toAddress)
        {
            try
            {
                _logger.Trace("[Email Service] Creating email message.");

                // The list stays empty if the log file is missing, and the notice is still sent
                // without an attachment.
                List<System.Net.Mail.Attachment> emailAttachment = new List<System.Net.Mail.Attachment>();

                if(File.Exists(logsLocation))
                {
                    emailAttachment.Add(new System.Net.Mail.Attachment(logsLocation));
                }

                EmailMessage emailMessage = new EmailMessage()
                {
                    Subject = "Error Encountered When Generating Requested Report.",
                    Body = "There was an error encountered when trying to generate your requested report. Please forward this email to PelriNor support for assistance.",
                    ToAddresses = toAddress.Split(';'),
                    SenderAddress = senderAddress,
                    IsBodyHtml = false,
                    Attachments = emailAttachment
                };

                _logger.Trace("[Email Service] Sending error email message.");
                messengerManager.SendEmail(emailMessage);
                _logger.Trace("[Email Service] Error email message successfully sent.");
            }
            catch (Exception exception)
            {
                _logger.Debug("[Email Service] Error when creating or sending error email.", exception);
            }
        }
    }
}
