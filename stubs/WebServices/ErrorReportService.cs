// Stand-in for the product's error-report service (SOAP MessageProxySoap.PostErrorReport at
// /UpdateService/MessageProxy.asmx, called by 031's Helpers.Log). Each report it is sent is
// stored as one XML file under errorreports/ in its data folder.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;

namespace WebServices
{
    public class ErrorReportService : IWebService
    {
        public string Prefix => "/UpdateService/MessageProxy.asmx";

        public void Handle(HttpListenerContext context, Host host)
        {
            var report = XDocument.Parse(Host.ReadBody(context)).Descendants()
                .First(e => e.Name.LocalName == "PostErrorReport");
            var folder = Directory.CreateDirectory(Path.Combine(host.DataFolder, "errorreports"));
            report.Save(Path.Combine(folder.FullName, DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") + "-" + Guid.NewGuid().ToString("N") + ".xml"));
            Host.Reply(context, 200, "text/xml; charset=utf-8",
                "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" +
                "<PostErrorReportResponse xmlns=\"http://www.vendor.example/\" /></s:Body></s:Envelope>");
        }
    }
}
