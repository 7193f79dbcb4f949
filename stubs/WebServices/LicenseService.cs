// Stand-in for the product's licence service (SOAP LicenseSoap.GetLicense / GetLicenseForSku at /License.asmx, called by
// 008's LicenseClass). Each request (licence ID, product code, SKU) is noted in licence/requests.txt in its data folder.
// A licence server's stand-in always refuses: the licence data it answers holds only an "error" key.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Xml.Linq;

namespace WebServices
{
    public class LicenseService : IWebService
    {
        public string Prefix => "/License.asmx";

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = XDocument.Parse(Host.ReadBody(context)).Descendants().First(e => e.Name.LocalName == "GetLicense" || e.Name.LocalName == "GetLicenseForSku");
            string Field(string name) => call.Elements().FirstOrDefault(e => e.Name.LocalName == name)?.Value ?? "";
            var folder = Directory.CreateDirectory(Path.Combine(host.DataFolder, "licence"));
            lock (this)
                File.AppendAllText(Path.Combine(folder.FullName, "requests.txt"),
                    DateTime.Now.ToString("s") + "\tlicence=" + Field("LicenseID") + "\tproduct=" + Field("name") + "\tsku=" + Field("sku") + Environment.NewLine);

            var operation = call.Name.LocalName;
            Host.Reply(context, 200, "text/xml; charset=utf-8",
                "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" +
                "<" + operation + "Response xmlns=\"https://license.vendor.example/\"><" + operation + "Result>" +
                "<Keys><string>error</string></Keys><Values><anyType xmlns:i=\"http://www.w3.org/2001/XMLSchema-instance\" " +
                "xmlns:d=\"http://www.w3.org/2001/XMLSchema\" i:type=\"d:string\">No licence for " + SecurityElement.Escape(Field("sku") == "" ? Field("name") : Field("sku")) +
                ".</anyType></Values></" + operation + "Result></" + operation + "Response></s:Body></s:Envelope>");
        }
    }
}
