// Stand-in for the client portal's REST API (the portal 052 cytelor and 054 cytelor.Server talk to),
// at the host's root as the portal has it: /token and /me/... (portal endpoint http://127.0.0.1:<port>/). Each firm (its account number, the office's product code) has its own store in
// memory: users, projects, schedule requests, files, messages, invoices, payments, APX payment
// methods, e-mails sent, file and invoice contents, remote questionnaire recipients, e-signatures
// (fed with their signed document, base64 in "document"). Sign-in: POST /portalone/token with the firm's
// API key (the server) or a staff user's e-mail and password (the desktop program); the bearer token
// then stands for that firm. The service-bus routes name a relay on 127.0.0.1 (a free port kept
// per firm) and a queue of the Microsoft.ServiceBus stand-in ("sb://portal<account>.servicebus/events").
// Tests read and feed the store in-process (Host.Service<PortalOne>().Firm(account)); other
// programs through GET/POST /portalone/feed/<account>/<collection> (firm settings: collection
// "firm", e.g. {"api_key": "..."}). PortalHub.cs serves the portal's SignalR hub beside it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;

namespace WebServices
{
    public class PortalOne : IWebService
    {
        private readonly Dictionary<int, PortalFirm> firms = new Dictionary<int, PortalFirm>();
        private readonly Dictionary<string, int> tokens = new Dictionary<string, int>();

        public string Prefix { get { return "/me/"; } }

        /// <summary>The firm's store (made when new).</summary>
        public PortalFirm Firm(int account)
        {
            lock (firms)
            {
                PortalFirm firm;
                if (!firms.TryGetValue(account, out firm))
                    firms.Add(account, firm = new PortalFirm(account));
                return firm;
            }
        }

        /// <summary>The firm the bearer token of a request stands for; null when it stands for none.</summary>
        public PortalFirm FirmOf(HttpListenerRequest request)
        {
            var authorization = request.Headers["Authorization"] ?? "";
            var token = authorization.StartsWith("Bearer ") ? authorization.Substring(7).Trim() : "";
            lock (firms)
                return tokens.ContainsKey(token) ? Firm(tokens[token]) : null;
        }

        public void Handle(HttpListenerContext context, Host host)
        {
            var call = new RestCall(context, host, "/", host.DataFolder);
            var s = call.Path.Replace("(", "/").Replace(")", "").Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            var firm = FirmOf(context.Request);
            if (firm == null || s.Length < 2)
            {
                call.Reply(401, Json.Object(Json.Str("message", "Not signed in.")));
                return;
            }
            lock (firm)
                Serve(call, firm, s.Skip(1).ToArray());
        }

        /// <summary>POST /token: signs a firm's server (api_key) or staff user (user, password) in.</summary>
        public class SignInRoute : IWebService
        {
            public string Prefix { get { return "/token"; } }

            public void Handle(HttpListenerContext context, Host host)
            {
                host.Service<PortalOne>().SignIn(new RestCall(context, host, Prefix, host.DataFolder));
            }
        }

        /// <summary>GET/POST /portalone/feed/account/collection: reads and feeds a firm's records.</summary>
        public class FeedRoute : IWebService
        {
            public string Prefix { get { return "/portalone/feed/"; } }

            public void Handle(HttpListenerContext context, Host host)
            {
                var call = new RestCall(context, host, Prefix, host.DataFolder);
                var firm = host.Service<PortalOne>().Firm(int.Parse(call.Segments[0]));
                var collection = call.Segments[1];
                lock (firm)
                {
                    if (call.Method == "POST")
                        call.Reply(200, collection == "firm" ? firm.Settings(call.Json) : firm.Add(collection, call.Json));
                    else
                        call.Reply(200, collection == "firm" ? firm.Settings(null) : Json.Array("root", firm.All(collection)));
                }
            }
        }

        private void SignIn(RestCall call)
        {
            var body = call.Json;
            int account;
            int.TryParse(Json.Get(body, "account"), out account);
            var firm = Firm(account);
            int userID = 0;
            bool ok;
            lock (firm)
            {
                var key = Json.Get(firm.Settings(null), "api_key");
                var apiKey = Json.Get(body, "api_key");
                var user = firm.All("users").FirstOrDefault(x => Json.Get(x, "role") == "staff" && Json.Get(x, "email") == Json.Get(body, "user")
                    && Json.Get(x, "password") == Json.Get(body, "password") && Json.Get(body, "password") != null);
                ok = (!string.IsNullOrEmpty(apiKey) && apiKey == key) || user != null;
                if (user != null) userID = int.Parse(Json.Get(user, "id"));
            }
            if (!ok)
            {
                call.Reply(401, Json.Object(Json.Str("message", "Unknown account, key or user.")));
                return;
            }
            var token = Guid.NewGuid().ToString("N");
            lock (firms) tokens[token] = account;
            call.Reply(200, Json.Object(Json.Str("access_token", token), Json.Num("expires_in", 3600), Json.Num("user_id", userID)));
        }

        private void Serve(RestCall call, PortalFirm firm, string[] s)
        {
            string collection = s[0];
            int id = 0;
            bool hasID = s.Length > 1 && int.TryParse(s[1], out id);
            switch (collection)
            {
                case "service_bus":
                    if (s.Length == 1)
                        call.Reply(200, Json.Object(Json.Str("relay_ns", "127.0.0.1:" + firm.RelayPort), Json.Str("relay", "cytelor"),
                            Json.Str("queue_ns", "portal" + firm.Account + ".servicebus"), Json.Str("queue", "events")));
                    else
                        call.Reply(200, Json.Object(Json.Str("Audience", call.Host.BaseUrl + s[1]), Json.Str("ExpiresAtUtc", DateTime.UtcNow.AddHours(1).ToString("o")),
                            Json.Str("TokenString", "SharedAccessSignature sr=" + firm.Account + "&sig=" + Guid.NewGuid().ToString("N"))));
                    return;
                case "send_grid_v2":
                case "send_grid":
                case "email":
                    // An e-mail the portal would send: kept as it came (send_grid_v2 sends a binary-formatted request).
                    var mail = firm.Add("emails", Json.Object(Json.Str("route", collection), Json.Str("body", Convert.ToBase64String(ReadBytes(call)))));
                    call.Reply(200, Json.Object(Json.Num("id", Json.Get(mail, "id"))));
                    return;
                case "notifications":
                    // The staff to notify: every staff user of the firm.
                    call.Reply(200, Json.Array("root", firm.All("users").Where(x => Json.Get(x, "role") == "staff")
                        .Select(x => Json.Object(Json.Num("id", Json.Get(x, "id")), Json.Str("email", Json.Get(x, "email"))))));
                    return;
                case "company":
                    if (s.Length > 1 && s[1] == "generateApiKey")
                    {
                        var key = Guid.NewGuid().ToString("N");
                        firm.Settings(Json.Object(Json.Str("api_key", key)));
                        call.Reply(200, new XElement("root", new XAttribute("type", "string"), key));
                    }
                    else if (s.Length > 1 && s[1] == "generateQuestionnairePreview")
                        call.Reply(200, new XElement("root", new XAttribute("type", "string"), call.Host.BaseUrl + "questionnaire/preview/" + firm.Add("questionnaire_previews", call.Json ?? Json.Object()).Element("id").Value));
                    else
                        call.Reply(200, firm.Settings(null));
                    return;
                case "apx":
                    if (s.Length == 1)
                    {
                        firm.Settings(call.Json);
                        call.Reply(200, new XElement("root", new XAttribute("type", "string"), "ok"));
                    }
                    else if (s.Length == 3)
                    {
                        firm.Settings(Json.Object(Json.Bool("apx_enabled", s[1] == "true" || s[1] == "True")));
                        call.Reply(200, new XElement("root", new XAttribute("type", "string"), "ok"));
                    }
                    else
                        Reply(call, firm.Get("apx_payment_method", id));
                    return;
                case "questionnaire":
                    if (s.Length == 2 && s[1] == "remote" && call.Method == "POST")
                    {
                        // A remote questionnaire: each recipient kept with the questionnaire sent, and answered with the link the portal mails.
                        var request = call.Json;
                        call.Reply(200, Json.Array("root", Json.Items(request, "recipients").Select(r =>
                        {
                            var uuid = Guid.NewGuid().ToString("N");
                            var recipient = firm.Add("questionnaire_remote", Json.Object(Json.Str("recipient_name", Json.Get(r, "recipient_name")),
                                Json.Num("reference_id", Json.Get(r, "reference_id")), Json.Str("uuid", uuid), Json.Str("questionnaire", Json.Get(request, "questionnaire"))));
                            return Json.Object(Json.Str("recipient_name", Json.Get(r, "recipient_name")), Json.Num("recipient_id", Json.Get(recipient, "id")),
                                Json.Str("recipient_url", call.Host.BaseUrl + "questionnaire/remote/" + uuid));
                        }).ToList()));
                        return;
                    }
                    break;
                case "esignature":
                    if (hasID && call.Method == "GET")
                    {
                        // A signature's signed document: the content fed with its record (member "document", base64).
                        var signature = firm.Get("esignature", id);
                        if (Json.Get(signature, "document") == null) call.Reply(404, Json.Object(Json.Str("message", "No signed document.")));
                        else Host.Reply(call.Context, 200, "application/octet-stream", Convert.FromBase64String(Json.Get(signature, "document")));
                        return;
                    }
                    break;
                case "apx_payment_method":
                    if (call.Method == "POST")
                        call.Reply(200, Json.Num("root", Json.Get(firm.Add("apx_payment_method", call.Json), "id")));
                    else
                    {
                        var method = firm.All("apx_payment_method").FirstOrDefault(x => Json.Get(x, "payment_method_id") == s[1]);
                        if (method == null) call.Reply(404, Json.Object(Json.Str("message", "No such payment method.")));
                        else
                        {
                            firm.Remove("apx_payment_method", int.Parse(Json.Get(method, "id")));
                            call.Reply(204);
                        }
                    }
                    return;
            }
            if (s.Length == 3 && s[2] == "stream" && hasID)
            {
                // The content of a file or an invoice.
                var name = collection + "/" + id;
                if (call.Method == "PUT")
                {
                    firm.Streams[name] = ReadBytes(call);
                    call.Reply(204);
                }
                else if (firm.Streams.ContainsKey(name))
                    Host.Reply(call.Context, 200, "application/octet-stream", firm.Streams[name]);
                else
                    call.Reply(404, Json.Object(Json.Str("message", "No content.")));
                return;
            }
            if (collection == "users" && call.Method == "POST")
            {
                var body = call.Json;
                var existing = firm.All("users").FirstOrDefault(x => Json.Get(x, "email") == Json.Get(body, "email"));
                if (existing != null)
                    call.Reply(409, Json.Object(Json.As("user", existing), Json.Str("message", "The e-mail address is taken.")));
                else
                {
                    var user = firm.Add("users", body);
                    call.Reply(200, Json.Object(Json.As("user", user)));
                }
                return;
            }
            if (collection == "projects" && s.Length == 3 && s[2] == "structure")
            {
                Reply(call, firm.Get("projects", id));
                return;
            }
            // Every other route: the records of a collection.
            switch (call.Method)
            {
                case "GET":
                    if (hasID)
                        Reply(call, firm.Get(collection, id));
                    else
                        call.Reply(200, Json.Array("root", Filter(firm.All(collection), call.Query["$filter"])));
                    break;
                case "POST":
                    call.Reply(200, firm.Add(s.Length > 1 ? collection + "_" + s[1] : collection, call.Json ?? Json.Object()));
                    break;
                case "PUT":
                case "PATCH":
                    Reply(call, firm.Update(collection, id, call.Json));
                    break;
                case "DELETE":
                    if (firm.Remove(collection, id)) call.Reply(204);
                    else call.Reply(404, Json.Object(Json.Str("message", "Not found.")));
                    break;
            }
        }

        private static void Reply(RestCall call, XElement record)
        {
            if (record == null) call.Reply(404, Json.Object(Json.Str("message", "Not found.")));
            else call.Reply(200, record);
        }

        private static byte[] ReadBytes(RestCall call)
        {
            var buffer = new MemoryStream();
            call.Context.Request.InputStream.CopyTo(buffer);
            return buffer.ToArray();
        }

        /// <summary>The records that meet an OData filter of "member eq value" terms joined by "and".</summary>
        public static IEnumerable<XElement> Filter(IEnumerable<XElement> records, string filter)
        {
            if (string.IsNullOrWhiteSpace(filter)) return records;
            var terms = filter.Split(new[] { " and " }, StringSplitOptions.RemoveEmptyEntries).Select(t => t.Trim().Trim('(', ')'))
                .Select(t => t.Split(new[] { " eq " }, 2, StringSplitOptions.None)).ToList();
            return records.Where(r => terms.All(t => t.Length == 2 && string.Equals(Json.Get(r, t[0].Trim()) ?? (t[1].Trim() == "0" ? "0" : "null"),
                t[1].Trim().Trim('\''), StringComparison.OrdinalIgnoreCase)));
        }
    }

    /// <summary>One firm's records on the portal stand-in.</summary>
    public class PortalFirm
    {
        private readonly Dictionary<string, SortedDictionary<int, XElement>> collections = new Dictionary<string, SortedDictionary<int, XElement>>();
        private readonly Dictionary<string, int> lastIDs = new Dictionary<string, int>();
        private XElement settings = Json.Object();

        public PortalFirm(int account)
        {
            Account = account;
            RelayPort = Host.FreePort();
        }

        public int Account { get; private set; }
        public int RelayPort { get; private set; }
        public Dictionary<string, byte[]> Streams { get; } = new Dictionary<string, byte[]>();

        /// <summary>The firm's settings (api_key, APX ...), with the members of the changes set first.</summary>
        public XElement Settings(XElement changes)
        {
            lock (this)
            {
                if (changes != null)
                    foreach (var member in changes.Elements().ToList())
                        Json.Set(settings, new XElement(member));
                return new XElement(settings);
            }
        }

        public List<XElement> All(string collection)
        {
            lock (this)
                return Records(collection).Values.Select(x => new XElement(x)).ToList();
        }

        public XElement Get(string collection, int id)
        {
            lock (this)
            {
                XElement record;
                return Records(collection).TryGetValue(id, out record) ? new XElement(record) : null;
            }
        }

        /// <summary>Stores a new record under the collection's next id (its created_at set) and returns it.</summary>
        public XElement Add(string collection, XElement record)
        {
            lock (this)
            {
                record = new XElement(record ?? Json.Object());
                int id;
                lastIDs.TryGetValue(collection, out id);
                lastIDs[collection] = ++id;
                Json.Set(record, Json.Num("id", id));
                if (record.Element("created_at") == null)
                    Json.Set(record, Json.Num("created_at", (int)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds));
                Records(collection)[id] = record;
                return new XElement(record);
            }
        }

        /// <summary>Sets the members of the changes on the record; null when there is no such record.</summary>
        public XElement Update(string collection, int id, XElement changes)
        {
            lock (this)
            {
                XElement record;
                if (!Records(collection).TryGetValue(id, out record)) return null;
                if (changes != null)
                    foreach (var member in changes.Elements().Where(x => x.Name != "id").ToList())
                        Json.Set(record, new XElement(member));
                return new XElement(record);
            }
        }

        public bool Remove(string collection, int id)
        {
            lock (this)
                return Records(collection).Remove(id);
        }

        private SortedDictionary<int, XElement> Records(string collection)
        {
            SortedDictionary<int, XElement> records;
            if (!collections.TryGetValue(collection, out records))
                collections.Add(collection, records = new SortedDictionary<int, XElement>());
            return records;
        }
    }
}
