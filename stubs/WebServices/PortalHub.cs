// Stand-in for the client portal's SignalR hub "MainHub" (at the portal's address + "signalr", as
// Microsoft.AspNet.SignalR.Client's HubConnection finds it): the SignalR 2 protocol over long
// polling only (negotiate, connect, start, poll, send, abort). The hub's methods: Publish(topic,
// data) keeps the data as the topic's value and in the firm's "hub_published" records;
// Retrieve(topic) answers the topic's value ("PortalServiceEndpoint": the portal's own address).
// Callers sign in as for the REST API (the bearer token of a firm).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading;
using System.Web;
using System.Xml.Linq;

namespace WebServices
{
    public class PortalHub : IWebService
    {
        private readonly Dictionary<string, XElement> topics = new Dictionary<string, XElement>();

        public string Prefix { get { return "/signalr/"; } }

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = new RestCall(context, host, Prefix, host.DataFolder);
            var firm = host.Service<PortalOne>().FirmOf(context.Request);
            if (firm == null)
            {
                call.Reply(401);
                return;
            }
            var transport = call.Query["transport"];
            switch (call.Path)
            {
                case "negotiate":
                    call.Reply(200, Json.Object(Json.Str("Url", "/signalr"), Json.Str("ConnectionToken", Guid.NewGuid().ToString("N")),
                        Json.Str("ConnectionId", Guid.NewGuid().ToString()), Json.Str("KeepAliveTimeout", null), Json.Num("DisconnectTimeout", 30),
                        Json.Num("ConnectionTimeout", 110), Json.Bool("TryWebSockets", false), Json.Str("ProtocolVersion", call.Query["clientProtocol"] ?? "1.5"),
                        Json.Num("TransportConnectTimeout", 5), Json.Num("LongPollDelay", 0)));
                    break;
                case "connect":
                case "reconnect":
                    if (transport != "longPolling")
                        call.Reply(400);
                    else
                        call.Reply(200, Json.Object(Json.Str("C", "s-0"), Json.Num("S", 1), Json.Array("M", new XElement[0])));
                    break;
                case "start":
                    call.Reply(200, Json.Object(Json.Str("Response", "started")));
                    break;
                case "poll":
                    // Nothing is ever sent to the clients: each poll is held a while, then answered empty.
                    Thread.Sleep(5000);
                    call.Reply(200, Json.Object(Json.Str("C", "s-0"), Json.Array("M", new XElement[0])));
                    break;
                case "send":
                    var data = HttpUtility.ParseQueryString(call.Body)["data"];
                    call.Reply(200, Invoke(Json.Parse(data), firm, call));
                    break;
                default:
                    call.Reply(200);
                    break;
            }
        }

        private XElement Invoke(XElement invocation, PortalFirm firm, RestCall call)
        {
            var arguments = invocation.Element("A").Elements().ToList();
            var topic = arguments.Count > 0 ? arguments[0].Value : "";
            var key = firm.Account + "/" + topic;
            var result = Json.Object(Json.Str("I", Json.Get(invocation, "I")));
            switch (Json.Get(invocation, "M"))
            {
                case "Publish":
                    var value = arguments.Count > 1 ? Json.As("data", arguments[1]) : Json.Str("data", null);
                    lock (topics) topics[key] = value;
                    firm.Add("hub_published", Json.Object(Json.Str("topic", topic), value));
                    break;
                case "Retrieve":
                    XElement stored;
                    lock (topics) topics.TryGetValue(key, out stored);
                    if (topic == "PortalServiceEndpoint")
                        stored = Json.Str("R", call.Host.BaseUrl);
                    result.Add(stored == null ? Json.Str("R", null) : Json.As("R", stored));
                    break;
                default:
                    result.Add(Json.Str("E", "MainHub has no method " + Json.Get(invocation, "M") + "."));
                    break;
            }
            return result;
        }
    }
}
