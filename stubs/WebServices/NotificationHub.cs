// Stand-in for the Notification Hub web service (SOAP INotificationService at /NotificationHub/, called by 002's
// AutoEngine through NotificationServiceClient). It sends nothing: it keeps every text and e-mail it is sent, one
// XML file each, in notificationhub/texts/ and notificationhub/emails/ of its data folder, with the company they
// came for, and answers each message's ID.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Xml.Linq;

namespace WebServices
{
    public class NotificationHub : IWebService
    {
        public string Prefix => "/NotificationHub/";

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = XDocument.Parse(Host.ReadBody(context)).Descendants().First(e => e.Name.LocalName == "Body").Elements().First();
            string kind, list;
            switch (call.Name.LocalName)
            {
                case "SendTextMessage": kind = "Text"; list = "text"; break;
                case "SendEmail": kind = "Email"; list = "mailMsg"; break;
                default:
                    Host.Reply(context, 400, "text/plain", "The stand-in takes SendTextMessage and SendEmail only.");
                    return;
            }
            string Arg(string name) => call.Elements().FirstOrDefault(e => e.Name.LocalName == name)?.Value;
            var folder = Directory.CreateDirectory(Path.Combine(host.DataFolder, "notificationhub", kind.ToLowerInvariant() + "s")).FullName;
            var result = new StringBuilder();
            foreach (var message in call.Elements().First(e => e.Name.LocalName == list).Elements())
            {
                var stored = new XElement(kind,
                    new XAttribute("CompanyName", Arg("companyName") ?? ""),
                    new XAttribute("CompanyID", Arg("companyID") ?? ""),
                    new XAttribute("Received", DateTime.Now.ToString("o")),
                    message.Elements().Select(e => new XElement(e.Name.LocalName, e.Value)));
                if (Arg("testAccount") != null) stored.Add(new XAttribute("TestAccount", Arg("testAccount")));
                stored.Save(Path.Combine(folder, Guid.NewGuid().ToString("N") + ".xml"));
                result.Append("<a:" + kind + "Response><a:ID>" + SecurityElement.Escape((string)stored.Element("ID")) + "</a:ID></a:" + kind + "Response>");
            }
            var op = call.Name.LocalName;
            Host.Reply(context, 200, "text/xml; charset=utf-8",
                "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" +
                "<" + op + "Response xmlns=\"http://tempuri.org/\"><" + op + "Result xmlns:a=\"http://schemas.datacontract.org/2004/07/NotificationHub\">" +
                result + "</" + op + "Result></" + op + "Response></s:Body></s:Envelope>");
        }
    }
}
