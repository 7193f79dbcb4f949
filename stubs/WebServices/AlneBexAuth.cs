// Stand-in for the company authentication server of the AlneBex service (020/024): it hands a
// company the relay, hybrid connection and queue that it may use. Sign-in is not rebuilt: every
// company that names itself gets resources; the first call creates its record (kept as
// <data>/alnebex/companies/<CId>~<CompanyName>.json), later calls answer from it with fresh
// tokens. The resources are the local stand-ins: the relay namespace is 127.0.0.1:<port> (9351
// when that port is free at creation), where the service's own relay host (stubs/Microsoft.ServiceBus)
// and hybrid connection listener (stubs/Microsoft.Azure.Relay) listen; the queue namespace names
// a folder queue of stubs/Microsoft.ServiceBus.
//   POST api/access/authenticate   {CId, CompanyName} -> AzureResourceResponse
using System;
using System.Net;
using System.Net.Sockets;
using System.Xml.Linq;

namespace WebServices
{
    public class AlneBexAuthService : RestStandIn
    {
        public const int DefaultRelayPort = 9351;

        public override string Prefix { get { return "/api/access/"; } }

        protected override string Name { get { return "alnebex"; } }

        protected override void Serve(RestCall call)
        {
            if (Match(call, "POST", "authenticate") == null)
            {
                NotFound(call);
                return;
            }

            string cid = Json.Get(call.Json, "CId"), company = Json.Get(call.Json, "CompanyName");
            if (string.IsNullOrEmpty(cid) || string.IsNullOrEmpty(company))
            {
                Error(call, 401, "UNAUTHORIZED", "CId and CompanyName are required");
                return;
            }

            string id = cid + "~" + company;
            XElement record = call.Load("companies", id);
            if (record == null)
            {
                record = Json.Object(
                    Json.Str("RelayNamespace", "127.0.0.1:" + RelayPort()),
                    Json.Str("ServiceBusNamespace", "queues-" + Guid.NewGuid().ToString("N").Substring(0, 8)),
                    Json.Str("Relay", cid + "-relay"),
                    Json.Str("HybridConnection", cid + "-hub"),
                    Json.Str("Queue", cid + "-queue"));
                call.Save("companies", id, record);
            }

            var expires = DateTime.UtcNow.AddHours(1);
            call.Reply(200, Json.Object(
                Json.Str("RelayNamespace", Json.Get(record, "RelayNamespace")),
                Json.Str("ServiceBusNamespace", Json.Get(record, "ServiceBusNamespace")),
                Json.Array("RelayResources", new[] { Resource(Json.Get(record, "Relay"), expires, Json.Num("ListenerCount", 0)) }),
                Json.Array("HybridConnectionResources", new[] { Resource(Json.Get(record, "HybridConnection"), expires, Json.Num("ListenerCount", 0)) }),
                Json.Array("ServiceBusResources", new[] { Resource(Json.Get(record, "Queue"), expires, Json.Num("Type", 0)) })));
        }

        private static XElement Resource(string name, DateTime expires, XElement extra)
        {
            return Json.Object(
                Json.Str("ResourceName", name),
                Json.As("Token", Json.Object(
                    Json.Str("Audience", name),
                    Json.Str("ExpiresAtUtc", expires.ToString("o")),
                    Json.Str("TokenString", "SharedAccessSignature sr=" + Uri.EscapeDataString(name) + "&sig=" + Guid.NewGuid().ToString("N")
                        + "&se=" + (long)(expires - new DateTime(1970, 1, 1)).TotalSeconds + "&skn=stand-in"))),
                extra);
        }

        private static int RelayPort()
        {
            try
            {
                var listener = new TcpListener(IPAddress.Loopback, DefaultRelayPort);
                listener.Start();
                listener.Stop();
                return DefaultRelayPort;
            }
            catch (SocketException)
            {
                return Host.FreePort();
            }
        }
    }
}
