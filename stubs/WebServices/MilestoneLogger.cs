// Stand-in for the vendor's cloud logging service (MilestoneLoggerServlet) that 029
// CSDKTelemetryMgr posts its telemetry forms to. Each posted form is kept as one line of
// milestones.log in the data folder; a GET answers with the lines kept so far.
using System.IO;
using System.Net;

namespace WebServices
{
    public class MilestoneLogger : IWebService
    {
        private readonly object gate = new object();

        public string Prefix => "/cloud-logging-service/MilestoneLoggerServlet";

        public static string LogPath(Host host) => Path.Combine(host.DataFolder, "milestones.log");

        public void Handle(HttpListenerContext context, Host host)
        {
            string reply = string.Empty;
            lock (gate)
            {
                if (context.Request.HttpMethod == "POST")
                    File.AppendAllText(LogPath(host), Host.ReadBody(context) + "\n");
                else if (File.Exists(LogPath(host)))
                    reply = File.ReadAllText(LogPath(host));
            }
            Host.Reply(context, 200, "text/plain", reply);
        }
    }
}
