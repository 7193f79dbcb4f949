// Stand-in for the product's update service (SOAP UpdateRequestSoap.GetLatest at
// /UpdateService/UpdateInfoAsp.asmx, called by 031's AssemblyManager and by otAULib) and for the
// download of its packages. It answers from the packages it is given in its data folder:
// updates/<application>/<version>/<file>; GetLatest names the highest version's file.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Xml.Linq;

namespace WebServices
{
    public class UpdateService : IWebService
    {
        public string Prefix => "/UpdateService/";

        public void Handle(HttpListenerContext context, Host host)
        {
            var root = Path.Combine(host.DataFolder, "updates");
            var path = context.Request.Url.AbsolutePath;
            const string download = "/UpdateService/packages/";
            if (path.StartsWith(download, StringComparison.OrdinalIgnoreCase))
            {
                var file = Path.GetFullPath(Path.Combine(root, Uri.UnescapeDataString(path.Substring(download.Length))));
                if (file.StartsWith(Path.GetFullPath(root)) && File.Exists(file))
                    Host.Reply(context, 200, "application/octet-stream", File.ReadAllBytes(file));
                else
                    Host.Reply(context, 404, "text/plain", "no package " + path);
                return;
            }

            var request = XDocument.Parse(Host.ReadBody(context));
            var app = request.Descendants().First(e => e.Name.LocalName == "GetLatest")
                .Elements().First(e => e.Name.LocalName == "appName").Value;
            var latest = Directory.Exists(Path.Combine(root, app))
                ? new DirectoryInfo(Path.Combine(root, app)).GetDirectories()
                    .Where(d => Version.TryParse(d.Name, out _) && d.GetFiles().Any())
                    .OrderByDescending(d => Version.Parse(d.Name)).FirstOrDefault()
                : null;

            string result = "<GetLatestResult i:nil=\"true\" />";
            if (latest != null)
            {
                var url = host.BaseUrl + "UpdateService/packages/" + Uri.EscapeDataString(app) + "/" + latest.Name + "/" +
                          Uri.EscapeDataString(latest.GetFiles().First().Name);
                result = "<GetLatestResult><ApplicationName>" + SecurityElement.Escape(app) + "</ApplicationName><Version>" +
                         latest.Name + "</Version><DownloadUrl>" + SecurityElement.Escape(url) + "</DownloadUrl></GetLatestResult>";
            }
            Host.Reply(context, 200, "text/xml; charset=utf-8",
                "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\" xmlns:i=\"http://www.w3.org/2001/XMLSchema-instance\"><s:Body>" +
                "<GetLatestResponse xmlns=\"http://tempuri.org/\">" + result + "</GetLatestResponse></s:Body></s:Envelope>");
        }
    }
}
