/*
 * Sends an email template through an HTTP PUT of a SendGridEmailRequest whose body comes from a
 * stream factory. GetStream copies the sender, recipients, subject, and text and HTML bodies into
 * an OTEmailRequest. It adds CC and BCC lists only when they are non-empty, then binary-serializes
 * the result into memory.
 */
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using LinqLayer;
using cytelor.Http;
using PortalService.ServiceModel;
using PortalService.ServiceModel.Interfaces;

namespace cytelor.Server.Messaging
{
  public class EmailStreamer : IEmailStreamer
  {
    readonly IHttpClient http;

    public EmailStreamer(IHttpClient http)
    {
      this.http = http;
    }

    public void SendEmailTemplate(ITemplate template)
    {
      http.Put(
        new SendGridEmailRequest(),
        new cytelor.Http.StreamContent(() => GetStream(template)));
    }

    Stream GetStream(ITemplate template)
    {
      var obj = new OTEmailRequest {
        From = new MailAddressPair(template.EmailFrom, template.EmailFromDisplay),
        To = template.EmailTo.Select(x => new MailAddressPair(x, null)).ToArray()
      };

      if (template.EmailCC != null && Enumerable.Count(template.EmailCC) > 0)
        obj.CC = Enumerable.ToArray(Enumerable.Select(template.EmailCC, x => new MailAddressPair(x, null)));

      if (template.EmailBCC != null && Enumerable.Count(template.EmailBCC) > 0)
        obj.BCC = Enumerable.ToArray(Enumerable.Select(template.EmailBCC, x => new MailAddressPair(x, null)));

      obj.Subject = template.Subject;
      obj.TextBody = template.TextBody;
      obj.HtmlBody = template.HTMLBody;

      var formatter = new BinaryFormatter();
      var mem = new MemoryStream();
      formatter.Serialize(mem, obj);
      // Rewinding after serialization lets the reader start at the first byte; left at the end,
      // the stream would yield nothing.
      mem.Position = 0;
      return mem;
    }
  }
}
