// Stand-in for the phone system's notification relay (not part of the product) that 011 CrexendoAPI
// signs in to. POST /auth issues a token to a known account (an empty answer refuses it); over
// socket.io (EngineIo.cs) AUTHENTICATE signs the token in, and EXTENSIONS, CALL, SUBSCRIBE.VOICEMAIL,
// SUBSCRIBE.CALLRECORDING and UNSUBSCRIBE are answered from the account's extensions and its
// subscriptions; RECEIPTs are kept. What the phone system would do is asked for by a test or over
// HTTP: POST /accounts adds or changes an account, POST /notify sends a NOTIFICATION to the account's
// signed-in clients (voicemail and recordings only for subscribed extensions), GET /receipts lists
// the receipted notification ids.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace CrexendoRelay
{
    public class Account
    {
        public int accountNum { get; set; }
        public string companyName { get; set; }
        public string email { get; set; }
        public string crexToken { get; set; }
        public List<Extension> extensions { get; set; } = new List<Extension>();
        /// <summary>Subscribed extensions of each kind, as UNSUBSCRIBE names them.</summary>
        internal readonly Dictionary<string, HashSet<string>> Subscriptions = new Dictionary<string, HashSet<string>>
        {
            ["voicemail"] = new HashSet<string>(), ["callrecording"] = new HashSet<string>()
        };
    }

    public class Extension
    {
        public string extension { get; set; }
        public string display_name { get; set; }
        public List<string> permissions { get; set; } = new List<string>();
    }

    public class Relay : EngineIoServer
    {
        private readonly ConcurrentDictionary<int, Account> accounts = new ConcurrentDictionary<int, Account>();
        private readonly ConcurrentDictionary<string, Account> tokens = new ConcurrentDictionary<string, Account>();
        private readonly List<string> receipts = new List<string>();
        private int lastId;

        /// <summary>Serves on 127.0.0.1 at the port (0: a free one).</summary>
        public Relay(int port = 0) : base(port) { }

        public static void Main(string[] args)
        {
            var i = Array.IndexOf(args, "--port");
            using (var relay = new Relay(i >= 0 ? int.Parse(args[i + 1]) : 8099))
            {
                Console.WriteLine("Crexendo relay stand-in on " + relay.Url);
                Thread.Sleep(Timeout.Infinite);
            }
        }

        public List<string> Receipts { get { lock (receipts) return receipts.ToList(); } }

        /// <summary>Adds an account, or changes the fields given of one (its subscriptions stay).</summary>
        public void AddAccount(string json)
        {
            var account = accounts.GetOrAdd((int)JObject.Parse(json)["accountNum"], n => new Account());
            JsonConvert.PopulateObject(json, account, new JsonSerializerSettings { ObjectCreationHandling = ObjectCreationHandling.Replace });
        }

        /// <summary>Sends a notification to the account's signed-in clients: its id, or null when nobody gets it.</summary>
        public string Notify(int accountNum, string signal, JObject message, long? date = null)
        {
            if (!accounts.TryGetValue(accountNum, out var account)) return null;
            var kind = signal == "crexendo.voicemail" ? "voicemail" : signal == "crexendo.callrecording" ? "callrecording" : null;
            lock (account)
                if (kind != null && !account.Subscriptions[kind].Contains((string)message["to"])) return null;
            var clients = Sessions.Where(s => s.Account == account).ToList();
            if (clients.Count == 0) return null;
            var now = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();
            var data = new JObject { ["signal"] = signal, ["message"] = message, ["date"] = date ?? now, ["id"] = "n" + Interlocked.Increment(ref lastId) };
            if (kind == null) data["currentServerDate"] = now;
            foreach (var client in clients) Emit(client, "NOTIFICATION", data);
            return (string)data["id"];
        }

        protected override int Handle(string method, string path, string body, out string reply)
        {
            reply = null;
            switch (method + " " + path)
            {
                case "POST /auth":
                    var login = JObject.Parse(body);
                    var account = accounts.Values.FirstOrDefault(a => a.accountNum == (int)login["accountNum"] &&
                        a.companyName == (string)login["companyName"] && string.Equals(a.email, (string)login["email"], StringComparison.OrdinalIgnoreCase));
                    if (account == null) return 200;
                    var token = Guid.NewGuid().ToString("N");
                    tokens[token] = account;
                    reply = new JObject { ["token"] = token }.ToString(Formatting.None);
                    return 200;
                case "POST /accounts":
                    AddAccount(body);
                    return 200;
                case "POST /notify":
                    var n = JObject.Parse(body);
                    var id = Notify((int)n["accountNum"], (string)n["signal"], (JObject)n["message"], (long?)n["date"]);
                    reply = new JObject { ["id"] = id }.ToString(Formatting.None);
                    return id == null ? 404 : 200;
                case "GET /receipts":
                    reply = JsonConvert.SerializeObject(Receipts);
                    return 200;
            }
            return 404;
        }

        protected override void OnEvent(Session session, JArray args)
        {
            var name = (string)args[0];
            if (name == "AUTHENTICATE")
            {
                if (tokens.TryGetValue((string)args[1] ?? "", out var signedIn))
                {
                    session.Account = signedIn;
                    Emit(session, "AUTHENTICATED", null);
                }
                return;
            }
            var account = session.Account;
            if (account == null) return;
            if (name == "RECEIPT")
            {
                lock (receipts) receipts.Add((string)args[1]);
                return;
            }
            // The client spreads an array argument into the event's arguments: the extensions come last, one each.
            var crexToken = (string)args[1];
            var refused = crexToken == account.crexToken ? null : "Invalid Crexendo token";
            lock (account)
                switch (name)
                {
                    case "EXTENSIONS":
                        Answer(session, refused, "crexendo.extensions", "crexendo.extensions.error",
                            new JObject { ["token"] = crexToken, ["message"] = JArray.FromObject(account.extensions) });
                        break;
                    case "CALL":
                        var to = (string)args[3];
                        Answer(session, refused ?? Check(account, (string)args[2], "calls") ?? (string.IsNullOrEmpty(to) ? "No number to call" : null),
                            "crexendo.calling", "crexendo.calling.error", new JObject { ["token"] = crexToken, ["from"] = args[2], ["to"] = to });
                        break;
                    case "SUBSCRIBE.VOICEMAIL":
                        foreach (var extension in args.Skip(2).Values<string>())
                        {
                            var error = refused ?? Check(account, extension, "voicemails");
                            if (error == null) account.Subscriptions["voicemail"].Add(extension);
                            Answer(session, error, "crexendo.voicemail.subscribed", "crexendo.voicemail.subscribe.error",
                                new JObject { ["token"] = crexToken, ["extension"] = extension });
                        }
                        break;
                    case "SUBSCRIBE.CALLRECORDING":
                        var results = args.Skip(2).Values<string>().ToLookup(e => refused ?? Check(account, e, "recordings"));
                        account.Subscriptions["callrecording"].UnionWith(results[null]);
                        if (results[null].Any())
                            Answer(session, null, "crexendo.callrecording.subscribed", null, new JObject { ["token"] = crexToken, ["extensions"] = new JArray(results[null]) });
                        foreach (var failed in results.Where(r => r.Key != null))
                            Answer(session, failed.Key, null, "crexendo.callrecording.subscribe.error", new JObject { ["token"] = crexToken, ["extensions"] = new JArray(failed) });
                        break;
                    case "UNSUBSCRIBE":
                        var kind = (string)args[2] ?? "";
                        account.Subscriptions.TryGetValue(kind, out var subscribed);
                        foreach (var extension in args.Skip(3).Values<string>())
                            Answer(session, refused ?? (subscribed == null ? "Unknown subscription " + kind : subscribed.Remove(extension) ? null : "Extension " + extension + " is not subscribed"),
                                "crexendo.unsubscribed." + kind, "crexendo.unsubscribe." + kind + ".error", new JObject { ["token"] = crexToken, ["extension"] = extension });
                        break;
                }
        }

        private static string Check(Account account, string extension, string permission)
        {
            var found = account.extensions.FirstOrDefault(e => e.extension == extension);
            if (found == null) return "Unknown extension " + extension;
            return found.permissions.Contains(permission) ? null : "Extension " + extension + " may not use " + permission;
        }

        private static void Answer(Session session, string error, string success, string failure, JObject reply)
        {
            if (error == null) reply["statusCode"] = 200;
            else { reply["hasError"] = true; reply["error"] = error; }
            reply["signal"] = error == null ? success : failure;
            Emit(session, "NOTIFICATION", reply);
        }
    }
}
