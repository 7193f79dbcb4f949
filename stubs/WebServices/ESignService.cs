// Stand-in for the e-sign service (SOAP IEsignService over basic HTTP at /v2/EsignService.svc,
// called by 009's EsignServiceClient). Under esign/ in its data folder it keeps what it is sent:
//   Upload                       documents/<DocID>.pdf and documents/<DocID>.xml (the container)
//   UploadFormRequest2           forms/<n>.pdf and forms/<n>.xml (the form container); answers n
//   AddCompanyRecordIfNotExists  companies/<LemonstandID>.xml, unless that company is stored
// Other operations answer a SOAP fault.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;

namespace WebServices
{
    public class ESignService : IWebService
    {
        private static readonly object Sync = new object();

        public string Prefix => "/v2/EsignService.svc";

        public void Handle(HttpListenerContext context, Host host)
        {
            XElement operation = XDocument.Parse(Host.ReadBody(context)).Descendants()
                .First(e => e.Name.LocalName == "Body").Elements().First();
            string folder = Path.Combine(host.DataFolder, "esign");
            string result = null;
            lock (Sync)
            {
                switch (operation.Name.LocalName)
                {
                    case "Upload":
                        Store(folder, "documents", Text(Child(operation, "container"), "DocID"), operation);
                        break;
                    case "UploadFormRequest2":
                        Directory.CreateDirectory(Path.Combine(folder, "forms"));
                        result = (Directory.GetFiles(Path.Combine(folder, "forms"), "*.xml").Length + 1).ToString();
                        Store(folder, "forms", result, operation);
                        break;
                    case "AddCompanyRecordIfNotExists":
                        XElement company = Child(operation, "company");
                        string file = Path.Combine(Directory.CreateDirectory(Path.Combine(folder, "companies")).FullName, Text(company, "LemonstandID") + ".xml");
                        if (!File.Exists(file)) company.Save(file);
                        break;
                    default:
                        Host.Reply(context, 500, "text/xml; charset=utf-8", Envelope(
                            "<s:Fault><faultcode>s:Client</faultcode><faultstring>The stand-in does not serve " +
                            operation.Name.LocalName + "</faultstring></s:Fault>"));
                        return;
                }
            }
            string name = operation.Name.LocalName;
            Host.Reply(context, 200, "text/xml; charset=utf-8", Envelope("<" + name + "Response xmlns=\"http://tempuri.org/\">" +
                (result == null ? "" : "<" + name + "Result>" + result + "</" + name + "Result>") + "</" + name + "Response>"));
        }

        /// <summary>The document (the base64 "contents") as name.pdf and the container as name.xml.</summary>
        private static void Store(string folder, string kind, string name, XElement operation)
        {
            if (string.IsNullOrEmpty(name) || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || name.Contains(".."))
                throw new ArgumentException("Unusable document name: " + name);
            string dir = Directory.CreateDirectory(Path.Combine(folder, kind)).FullName;
            File.WriteAllBytes(Path.Combine(dir, name + ".pdf"), Convert.FromBase64String(Text(operation, "contents")));
            Child(operation, "container").Save(Path.Combine(dir, name + ".xml"));
        }

        private static XElement Child(XElement parent, string name) => parent.Elements().First(e => e.Name.LocalName == name);

        private static string Text(XElement parent, string name) => parent.Elements().FirstOrDefault(e => e.Name.LocalName == name)?.Value;

        private static string Envelope(string body) =>
            "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" + body + "</s:Body></s:Envelope>";
    }
}
