// Stand-in for the product's registration service (SOAP advRegSvcSoap.GetRegistrationInfo at /advRegSvc.asmx, called by
// 008's licence check, LicenseBase). Each request (the company name and product code it is sent) is noted in
// registration/requests.txt in its data folder. A licence server's stand-in always refuses: the answer is the
// service's "License Info not found." with no add-ins.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace WebServices
{
    public class RegistrationService : IWebService
    {
        public string Prefix => "/advRegSvc.asmx";

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = XDocument.Parse(Host.ReadBody(context)).Descendants().First(e => e.Name.LocalName == "GetRegistrationInfo");
            string Field(string name) => Encoding.ASCII.GetString(Convert.FromBase64String(call.Elements().FirstOrDefault(e => e.Name.LocalName == name)?.Value ?? ""));
            var folder = Directory.CreateDirectory(Path.Combine(host.DataFolder, "registration"));
            lock (this)
                File.AppendAllText(Path.Combine(folder.FullName, "requests.txt"),
                    DateTime.Now.ToString("s") + "\tcompany=" + Field("token") + "\tproduct=" + Field("regKey") + Environment.NewLine);

            var result = new StringBuilder("<OrderID>0</OrderID><PurchaseDate>0</PurchaseDate><ExpirationDate>0</ExpirationDate><SKUNumber>0</SKUNumber>" +
                "<ExtraPackage>0</ExtraPackage><BaseUserCount>0</BaseUserCount><ExtraUserCount>0</ExtraUserCount><TaxUserCount>0</TaxUserCount>" +
                "<PortalGB>0</PortalGB><IsPortalLite>false</IsPortalLite>");
            for (int i = 1; i <= 15; i++) result.Append("<Addin" + i + ">false</Addin" + i + ">");
            result.Append("<ExceptionDescription>License Info not found.</ExceptionDescription>");
            Host.Reply(context, 200, "text/xml; charset=utf-8",
                "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" +
                "<GetRegistrationInfoResponse xmlns=\"http://www.vendor.example/\"><GetRegistrationInfoResult>" + result +
                "</GetRegistrationInfoResult></GetRegistrationInfoResponse></s:Body></s:Envelope>");
        }
    }
}
